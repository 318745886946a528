/*
 * Exception carrying a calibration failure message plus four status flags unpacked from a status
 * byte, each held as 0 or 1 and appended to the text by ToString.
 */
using System;

namespace FlexClock
{
    public class FreqCalException : Exception
    {
        public byte sys_cal;
        public byte los_clkin;
        public byte los_fdbk;
        public byte pll_lol;

        public FreqCalException()
            : base()
        {
        }
        public FreqCalException(string message)
            : base(message)
        {
        }
        public FreqCalException(string message, byte reg218)
            : base(message)
        {
            // Flags come from bits 0, 2, 3 and 4 of reg218; the other bits are not kept.
            sys_cal = (byte)(reg218 & 0x01);
            los_clkin = (byte)((reg218 >> 2) & 0x01);
            los_fdbk = (byte)((reg218 >> 3) & 0x01);
            pll_lol = (byte)((reg218 >> 4) & 0x01);
        }

        public override string ToString()
        {
            return Message + "\r\n SYS_CAL = "+ sys_cal + "\r\n LOS_CLKIN = " + los_clkin + "\r\n LOS_FDBK = " + los_fdbk + "\r\n PLL_LOL = " + pll_lol;
        }
    }
}
