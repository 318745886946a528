/*
 * Defines mux output sources and input modes.
 */
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace FrequencyPlanner
{
    public enum MuxOutType
    {
        XoClk = 4,
        RefClk = 0,
        DivRefClk = 2,
        FbClk = 1,
        DivFbClk = 3,
        NoClk = 5,
        Gnd = 6
    }
    public enum InputModeType
    {
        /// <summary>
        /// Crystal gets zero implicitly, so the modes run 0 to 4.
        /// </summary>
        Crystal, LVDS_LVPECL_HCSL = 1, CMOS_SSTL_HSTL = 2, OFF = 3, INVALID = 4
    }
}
