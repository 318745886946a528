using System;
using FlexClock;

namespace FrequencyPlanner
{
    /// <summary>
    /// The profile of one output driver: its type, power and enable state, disable state, slew and
    /// inversion, as FlexClkHelper.SetOutputDrivers writes them to the DRV_* and OEB_n settings and
    /// GetOutputDriverProfile reads them back.
    /// </summary>
    public class OutputDriverComponents
    {
        /// <summary>The output type; its trim, driver and VDDO codes come from OutputDriver.GetDriverValues.</summary>
        public OutputDriver.OutputType drvConfig;

        /// <summary>True when the driver is powered up (DRV_PDN = 0).</summary>
        public bool isPowered;

        /// <summary>True when the output is enabled (OEB_n = 0).</summary>
        public bool isEnabled;

        /// <summary>The DRV_STATE code, one of OutputDriver.OutputDisableStateOption.</summary>
        public byte drvStateCode;

        /// <summary>The DRV_SLEW code.</summary>
        public byte drvSlewCode;

        /// <summary>The DRV_INVERT code, one of OutputDriver.OutputInversionOption.</summary>
        public byte drvInversionCode;

        /// <summary>Default constructor: a powered-down, disabled 3.3V LVDS driver.</summary>
        public OutputDriverComponents()
        {
            this.drvConfig = OutputDriver.OutputType.LVDS_3V3;
            this.isPowered = false;
            this.isEnabled = false;
        }

        /// <summary>
        /// The driver profile as comment lines of a register map file, each ending in CR LF.
        /// </summary>
        /// <param name="commentFlag">The characters that precede a comment</param>
        public String ToRegMapFileString(String commentFlag = "#")
        {
            return ToRegMapFileString(OutputDriver.GetFormatVoltageString(this.drvConfig), commentFlag);
        }

        /// <summary>
        /// Same as ToRegMapFileString with the Si5356 pin names of the channel; only CMOS types are allowed.
        /// </summary>
        /// <param name="channel">The channel that the driver belongs to: 0, 1, 2 or 3</param>
        /// <param name="commentFlag">The characters that precede a comment</param>
        public String ToRegMapFileStringSi5356(byte channel, String commentFlag = "#")
        {
            return ToRegMapFileString(OutputDriver.GetFormatVoltageStringSi5356(this.drvConfig, channel), commentFlag);
        }

        private String ToRegMapFileString(String typeText, String commentFlag)
        {
            if (!this.isPowered)
            {
                return commentFlag + " Driver is powered down\r\n";
            }
            return commentFlag + " Output type = " + typeText + "\r\n" +
                   commentFlag + " Output enabled = " + (this.isEnabled ? "Yes" : "No") + "\r\n" +
                   commentFlag + " Disable state = " + ((OutputDriver.OutputDisableStateOption)this.drvStateCode).ToString() + "\r\n" +
                   commentFlag + " Inversion = " + ((OutputDriver.OutputInversionOption)this.drvInversionCode).ToString() + "\r\n" +
                   commentFlag + " Slew code = " + this.drvSlewCode.ToString() + "\r\n";
        }
    }
}
