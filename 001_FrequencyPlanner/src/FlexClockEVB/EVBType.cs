using System.Windows.Forms;

namespace FlexClockEVB
{
	/// <summary>
	/// The explicit numbers start at 1, so an unset field, which holds 0, matches no member.
	/// </summary>
	public enum EVBType
	{
		Performance=1,
		Engineering_RevA=2,
		Engineering_RevB=3,
		Customer=4,
		Field=5,
        Si5356EVB=6,
        Si535x10MSOP=7,
        Si535x24QSOP=8,
        Si535x20QFN=9,
        Timestick = 10,
        SI5351A_CUSTOMER = 20,
        SI5351B_EVB = 21,
        SI5351C_CUSTOMER = 22,

		Unknown=99
	}

}
