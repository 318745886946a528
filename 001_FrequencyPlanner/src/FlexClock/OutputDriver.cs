using System;

namespace FlexClock
{
    /// <summary>
    /// Used for the GUI.  This provides the conversion between bits and voltages, and the formatting 
    /// for the bit register settings.
    /// </summary>
    public class OutputDriver
    {
        #region Constants
        /// <summary>Output driver type label positive single ended</summary>
        private const byte P_CMOS_SSTL_HSTL = 1;
        /// <summary>Output driver type label negative single ended</summary>
        private const byte N_CMOS_SSTL_HSTL = 2;
        /// <summary>Output driver type label positive and negative single ended</summary>
        private const byte PN_CMOS_SSTL_HSTL = 3;
        /// <summary>Output driver type label LVPECL</summary>
        private const byte LVPECL = 4;
        /// <summary>Output driver type label Low Power LVPECL</summary>
        private const byte LowPowerLVPECL = 5;
        /// <summary>Output driver type label LVDS</summary>
        private const byte LVDS = 6;
        /// <summary>Output driver type label HCSL</summary>
        private const byte HCSL = 7;
        /// <summary>Output voltage label 3.3V</summary>
        public const byte P3V3 = 0;
        /// <summary>Output voltage label 2.5V</summary>
        public const byte P2V5 = 1;
        /// <summary>Output voltage label 1.8V</summary>
        public const byte P1V8 = 2;
        /// <summary>Output voltage label 1.5V</summary>
        public const byte P1V5 = 3;

        /// <summary>Trim label for 3.3v CMOS</summary>
        private const byte CMOS_3V3_TRIM = 23;
        /// <summary>Trim label for 2.5V CMOS</summary>
        private const byte CMOS_2V5_TRIM = 19;
        
        /// <summary>Trim label for 1.8V CMOS</summary>
        private const byte CMOS_1V8_TRIM = 21;
        
        /// <summary>Trim label for HSTL</summary>
        private const byte HSTL_TRIM = 31;

        /// <summary>Trim label for 3.3V SSTL</summary>
        private const byte SSTL_3V3_TRIM = 4;
        /// <summary>Trim label for 2.5V SSTL</summary>
        private const byte SSTL_2V5_TRIM = 13;
        /// <summary>Trim label for 1.8V SSTL</summary>
        private const byte SSTL_1V8_TRIM = 23;
        
        /// <summary>Trim label for 3.3V LVPECL</summary>
        private const byte LVPECL_3V3_TRIM = 15;        
        /// <summary>Trim label for 2.5V LVPECL</summary>
        private const byte LVPECL_2V5_TRIM = 16;
        
        /// <summary>Trim label for 3.3V LPLVPECL</summary>
        private const byte LowPowerLVPECL_3V3_TRIM = 8;
        /// <summary>Trim label for 2.5V LPLVPECL</summary>
        private const byte LowPowerLVPECL_2V5_TRIM = 9;        
        
        /// <summary>Trim label for 3.3V LVDS</summary>
        private const byte LVDS_3V3_TRIM = 3;
        /// <summary>Trim label for 2.5V LVDS</summary>
        private const byte LVDS_2V5_TRIM = 4;
        /// <summary>Trim label for 1.8V LVDS</summary>
        private const byte LVDS_1V8_TRIM = 4;
        
        /// <summary>Trim label for HCSL</summary>
        private const byte HCSL_TRIM = 7;
        #endregion

        /// <summary>
        /// Gives the pretty version of a specific output type.
        /// </summary>
        /// <param name="type">The type of output</param>
        /// <returns>A string that is pretty to look at</returns>
        public static string GetFormatVoltageString(OutputType type)
        {
            // Only the A/B side and the voltage are described, and the LowPowerLVPECL types are
            // labelled as CML. Every enum member has a case, so the default branch is reached only
            // by an integer cast to OutputType outside the declared members.
            switch (type)
            {
                case OutputType.CMOS_N_1V8: return "1.8V CMOS on B";
                case OutputType.CMOS_P_1V8: return "1.8V CMOS on A";
                case OutputType.CMOS_PN_1V8: return "1.8V CMOS on A and B";
                case OutputType.CMOS_N_2V5: return "2.5V CMOS on B";
                case OutputType.CMOS_P_2V5: return "2.5V CMOS on A";
                case OutputType.CMOS_PN_2V5: return "2.5V CMOS on A and B";
                case OutputType.CMOS_N_3V3: return "3.3V CMOS on B";
                case OutputType.CMOS_P_3V3: return "3.3V CMOS on A";
                case OutputType.CMOS_PN_3V3: return "3.3V CMOS on A and B";
                case OutputType.HCSL_1V8: return "1.8V HCSL";
                case OutputType.HCSL_2V5: return "2.5V HCSL";
                case OutputType.HCSL_3V3: return "3.3V HCSL";
                case OutputType.LowPowerLVPECL_2V5: return "2.5V CML";
                case OutputType.LowPowerLVPECL_3V3: return "3.3V CML";
                case OutputType.LVPECL_2V5: return "2.5V LVPECL";
                case OutputType.LVPECL_3V3: return "3.3V LVPECL";
                case OutputType.LVDS_1V8: return "1.8V LVDS";
                case OutputType.LVDS_2V5: return "2.5V LVDS";
                case OutputType.LVDS_3V3: return "3.3V LVDS";
                case OutputType.HSTL_N_1V5: return "1.5V HSTL on B";
                case OutputType.HSTL_P_1V5: return "1.5V HSTL on A";
                case OutputType.HSTL_PN_1V5: return "1.5V HSTL on A and B";
                case OutputType.SSTL_N_1V8: return "1.8V SSTL on B";
                case OutputType.SSTL_P_1V8: return "1.8V SSTL on A";
                case OutputType.SSTL_PN_1V8: return "1.8V SSTL on A and B";
                case OutputType.SSTL_N_2V5: return "2.5V SSTL on B";
                case OutputType.SSTL_P_2V5: return "2.5V SSTL on A";
                case OutputType.SSTL_PN_2V5: return "2.5V SSTL on A and B";
                case OutputType.SSTL_N_3V3: return "3.3V SSTL on B";
                case OutputType.SSTL_P_3V3: return "3.3V SSTL on A";
                case OutputType.SSTL_PN_3V3: return "3.3V SSTL on A and B";
                // INVALID_OPTION yields an empty string rather than an exception, so an unreadable
                // setting shows as a blank label.
                case OutputType.INVALID_OPTION: return "";
                default: throw new ArgumentOutOfRangeException("output type = " + type.ToString(), "The output type is not available.");
            }        
        }

        /// <summary>
        /// Gives the pretty version of a specific output type.
        /// </summary>
        /// <param name="type">The type of output</param>
        /// <param name="channelNumber">The channel that the output driver is associated with: 0, 1, 2, or3</param>
        /// <returns>A string that is pretty to look at</returns>
        public static string GetFormatVoltageStringSi5356(OutputType type, byte channelNumber)
        {
            // Each channel drives a pair of pins: channel n is CLK(2n) on A and CLK(2n+1) on B.
            // For example, channel 2 gives CLK4, CLK5 and CLK4/5. A channel above 3 leaves the
            // labels empty, and the result then ends in "on " with no pin name.
            string CLK_A = "";
            string CLK_B = "";
            string CLK_AB = "";
            switch (channelNumber)
            {
                case 0: CLK_A = "CLK0"; CLK_B = "CLK1"; CLK_AB = "CLK0/1"; break;
                case 1: CLK_A = "CLK2"; CLK_B = "CLK3"; CLK_AB = "CLK2/3"; break;
                case 2: CLK_A = "CLK4"; CLK_B = "CLK5"; CLK_AB = "CLK4/5"; break;
                case 3: CLK_A = "CLK6"; CLK_B = "CLK7"; CLK_AB = "CLK6/7"; break;
            }


            // Only CMOS types are listed; any other valid type, such as LVDS_2V5, throws
            // ArgumentOutOfRangeException.
            switch (type)
            {
                case OutputType.CMOS_N_1V8: return "1.8V CMOS on " + CLK_B;
                case OutputType.CMOS_P_1V8: return "1.8V CMOS on " + CLK_A;
                case OutputType.CMOS_PN_1V8: return "1.8V CMOS on " + CLK_AB;
                case OutputType.CMOS_N_2V5: return "2.5V CMOS on " + CLK_B;
                case OutputType.CMOS_P_2V5: return "2.5V CMOS on " + CLK_A;
                case OutputType.CMOS_PN_2V5: return "2.5V CMOS on " + CLK_AB;
                case OutputType.CMOS_N_3V3: return "3.3V CMOS on " + CLK_B;
                case OutputType.CMOS_P_3V3: return "3.3V CMOS on " + CLK_A;
                case OutputType.CMOS_PN_3V3: return "3.3V CMOS on " + CLK_AB;
                case OutputType.INVALID_OPTION: return "";
                default: throw new ArgumentOutOfRangeException("output type = " + type.ToString(), "The output type is not available.");
            }
        }

        /// <summary>
        /// Takes an input that gives an output slope, and determines what driver type that is specifically.
        /// </summary>
        /// <param name="voltage">The voltage that the driver monitors during its certain slope</param>
        /// <param name="format">The type of slope that the driver has</param>
        /// <returns>A specific type of output driver</returns>
        public static OutputType GetOutputType(double voltage, string format)
        {
            // A null format throws NullReferenceException here. Matching is by substring of the
            // lower-cased text, so "3.3V LVDS" and "lvds" both match.
            format = format.ToLower();
            // The order of the checks matters: "low" is tested before "lvpecl" so that a low-power
            // LVPECL name is not taken as plain LVPECL. Single-ended formats always return the PN
            // variant, which uses both pins; a text format cannot select an A-only or B-only
            // driver.
            if (format.IndexOf("cmos") > -1)
            {
                // Voltages are compared exactly, so only values equal to the literals 3.3, 2.5 or
                // 1.8 match. A computed voltage that rounds differently returns INVALID_OPTION.
                if (voltage == 3.3) return OutputType.CMOS_PN_3V3;
                else if (voltage == 2.5) return OutputType.CMOS_PN_2V5;
                else if (voltage == 1.8) return OutputType.CMOS_PN_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (format.IndexOf("low") > -1)
            {
                if (voltage == 3.3) return OutputType.LowPowerLVPECL_3V3;
                else if (voltage == 2.5) return OutputType.LowPowerLVPECL_2V5;
                else return OutputType.INVALID_OPTION;
            }
            else if (format.IndexOf("lvpecl") > -1)
            {
                if (voltage == 3.3) return OutputType.LVPECL_3V3;
                else if (voltage == 2.5) return OutputType.LVPECL_2V5;
                else return OutputType.INVALID_OPTION;
            }
            else if (format.IndexOf("lvds") > -1)
            {
                if (voltage == 3.3) return OutputType.LVDS_3V3;
                else if (voltage == 2.5) return OutputType.LVDS_2V5;
                else if (voltage == 1.8) return OutputType.LVDS_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (format.IndexOf("hcsl") > -1)
            {
                if (voltage == 3.3) return OutputType.HCSL_3V3;
                else if (voltage == 2.5) return OutputType.HCSL_2V5;
                else if (voltage == 1.8) return OutputType.HCSL_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (format.IndexOf("sstl") > -1)
            {
                if (voltage == 3.3) return OutputType.SSTL_PN_3V3;
                else if (voltage == 2.5) return OutputType.SSTL_PN_2V5;
                else if (voltage == 1.8) return OutputType.SSTL_PN_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else  if (format.IndexOf("hstl") > -1)
            {
                // HSTL is accepted only at 1.5V.
                if (voltage == 1.5) return OutputType.HSTL_PN_1V5;
                else return OutputType.INVALID_OPTION;
            }
            else return OutputType.INVALID_OPTION;
        }

        /// <summary>
        /// Only use this when you KNOW that a device is only CMOS.
        /// </summary>
        /// <param name="val">All of the bit register values</param>
        /// <returns>One of the possible output type</returns>
        public static OutputType GetOutputTypeCMOSOnly(OutputDriverValues val)
        {
            // trim is not read, so register values for SSTL at 3.3, 2.5 or 1.8V are reported as
            // the CMOS type for the same pin and voltage. A 1.5V setting or a driver code other
            // than the three single-ended ones gives INVALID_OPTION.
            if (val.driver == PN_CMOS_SSTL_HSTL)
            {
                if (val.vddo == P3V3) return OutputType.CMOS_PN_3V3;
                else if (val.vddo == P2V5) return OutputType.CMOS_PN_2V5;
                else if (val.vddo == P1V8) return OutputType.CMOS_PN_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (val.driver == P_CMOS_SSTL_HSTL)
            {
                if (val.vddo == P3V3) return OutputType.CMOS_P_3V3;
                else if (val.vddo == P2V5) return OutputType.CMOS_P_2V5;
                else if (val.vddo == P1V8) return OutputType.CMOS_P_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (val.driver == N_CMOS_SSTL_HSTL)
            {
                if (val.vddo == P3V3) return OutputType.CMOS_N_3V3;
                else if (val.vddo == P2V5) return OutputType.CMOS_N_2V5;
                else if (val.vddo == P1V8) return OutputType.CMOS_N_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else return OutputType.INVALID_OPTION;
        }

        /// <summary>
        /// This function gives a specific output voltage type based on the register values that are set for each driver.
        /// </summary>
        /// <param name="val">All of the bit register values</param>
        /// <returns>One of the possible output types.</returns>
        public static OutputType GetOutputType(OutputDriverValues val)
        {
            //LVDS
            if (val.driver == LVDS)
            {
                // For the LVDS, HCSL and two LVPECL drivers trim is ignored. A vddo not matched
                // here, including any value above 3, falls through to the final INVALID_OPTION
                // return.
                if (val.vddo == P3V3) return OutputType.LVDS_3V3;
                else if (val.vddo == P2V5) return OutputType.LVDS_2V5;
                else if (val.vddo == P1V8) return OutputType.LVDS_1V8;
                else if (val.vddo == P1V5) return OutputType.INVALID_OPTION;
            }
            //HCSL
            else if (val.driver == HCSL)
            {
                if (val.vddo == P3V3) return OutputType.HCSL_3V3;
                else if (val.vddo == P2V5) return OutputType.HCSL_2V5;
                else if (val.vddo == P1V8) return OutputType.HCSL_1V8;
                else if (val.vddo == P1V5) return OutputType.INVALID_OPTION;
            }
            //LVPECL
            else if (val.driver == LVPECL)
            {
                if (val.vddo == P3V3) return OutputType.LVPECL_3V3;
                else if (val.vddo == P2V5) return OutputType.LVPECL_2V5;
                else if (val.vddo == P1V8 || val.vddo == P1V5) return OutputType.INVALID_OPTION;
            }
            //LowPowerLVPECL
            else if (val.driver == LowPowerLVPECL)
            {
                if (val.vddo == P3V3) return OutputType.LowPowerLVPECL_3V3;
                else if (val.vddo == P2V5) return OutputType.LowPowerLVPECL_2V5;
                else if (val.vddo == P1V8 || val.vddo == P1V5) return OutputType.INVALID_OPTION;
            }
            //CMOS n p and pn, HSTL, SSTL
            else if (val.driver == PN_CMOS_SSTL_HSTL)
            {
                //either HSTL or those multiple CMOS SSTLs
                if (val.vddo == P1V5) return OutputType.HSTL_PN_1V5;
                else if (val.vddo == P3V3 && val.trim == CMOS_3V3_TRIM) return OutputType.CMOS_PN_3V3;
                else if (val.vddo == P3V3 && val.trim == SSTL_3V3_TRIM) return OutputType.SSTL_PN_3V3;
                else if (val.vddo == P2V5 && val.trim == CMOS_2V5_TRIM) return OutputType.CMOS_PN_2V5;
                else if (val.vddo == P2V5 && val.trim == SSTL_2V5_TRIM) return OutputType.SSTL_PN_2V5;
                else if (val.vddo == P1V8 && val.trim == CMOS_1V8_TRIM) return OutputType.CMOS_PN_1V8;
                else if (val.vddo == P1V8 && val.trim == SSTL_1V8_TRIM) return OutputType.SSTL_PN_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (val.driver == P_CMOS_SSTL_HSTL)
            {
                //either HSTL or those multiple CMOS SSTLs
                if (val.vddo == P1V5) return OutputType.HSTL_P_1V5;
                else if (val.vddo == P3V3 && val.trim == CMOS_3V3_TRIM) return OutputType.CMOS_P_3V3;
                else if (val.vddo == P3V3 && val.trim == SSTL_3V3_TRIM) return OutputType.SSTL_P_3V3;
                else if (val.vddo == P2V5 && val.trim == CMOS_2V5_TRIM) return OutputType.CMOS_P_2V5;
                else if (val.vddo == P2V5 && val.trim == SSTL_2V5_TRIM) return OutputType.SSTL_P_2V5;
                else if (val.vddo == P1V8 && val.trim == CMOS_1V8_TRIM) return OutputType.CMOS_P_1V8;
                else if (val.vddo == P1V8 && val.trim == SSTL_1V8_TRIM) return OutputType.SSTL_P_1V8;
                else return OutputType.INVALID_OPTION;
            }
            else if (val.driver == N_CMOS_SSTL_HSTL)
            {
                //either HSTL or those multiple CMOS SSTLs
                if (val.vddo == P1V5) return OutputType.HSTL_N_1V5;
                // The single-ended driver codes are shared by CMOS, SSTL and HSTL, so trim tells
                // CMOS from SSTL at a given vddo. For example, driver 2 with vddo P1V8 gives
                // CMOS_N_1V8 for trim 21, SSTL_N_1V8 for trim 23, and INVALID_OPTION for any other
                // trim. At 1.5V the result is HSTL whatever the trim. Some trim values repeat
                // between types (23 is CMOS at 3.3V and SSTL at 1.8V), so trim only has meaning
                // together with vddo.
                if (val.vddo == P3V3 && val.trim == CMOS_3V3_TRIM) return OutputType.CMOS_N_3V3;
                else if (val.vddo == P3V3 && val.trim == SSTL_3V3_TRIM) return OutputType.SSTL_N_3V3;
                else if (val.vddo == P2V5 && val.trim == CMOS_2V5_TRIM) return OutputType.CMOS_N_2V5;
                else if (val.vddo == P2V5 && val.trim == SSTL_2V5_TRIM) return OutputType.SSTL_N_2V5;
                else if (val.vddo == P1V8 && val.trim == CMOS_1V8_TRIM) return OutputType.CMOS_N_1V8;
                else if (val.vddo == P1V8 && val.trim == SSTL_1V8_TRIM) return OutputType.SSTL_N_1V8;
                else return OutputType.INVALID_OPTION;
            }
            // This is reached for a driver code outside 1 to 7, and for a vddo that the
            // differential branches above do not match.
            return OutputType.INVALID_OPTION;
        }

        /// <summary>
        /// This function gives what bit registers set to what value for a certain output voltage type.
        /// </summary>
        /// <param name="type">An output type that contains information about the ultimate slope, and voltage that the output driver on.</param>
        /// <returns>A series of values that will be for a bit register on the clock chip</returns>
        public static OutputDriverValues GetDriverValues(OutputType type)
        {
            // This is the inverse of GetOutputType(OutputDriverValues): for every valid type, the
            // returned values map back to the same type.
            OutputDriverValues val;
            switch (type)
            {
                case OutputType.CMOS_N_1V8: val = new OutputDriverValues(CMOS_1V8_TRIM, N_CMOS_SSTL_HSTL, P1V8); break;
                case OutputType.CMOS_P_1V8: val = new OutputDriverValues(CMOS_1V8_TRIM, P_CMOS_SSTL_HSTL, P1V8); break;
                case OutputType.CMOS_PN_1V8: val = new OutputDriverValues(CMOS_1V8_TRIM, PN_CMOS_SSTL_HSTL, P1V8); break;
                case OutputType.CMOS_N_2V5: val = new OutputDriverValues(CMOS_2V5_TRIM, N_CMOS_SSTL_HSTL, P2V5); break;
                case OutputType.CMOS_P_2V5: val = new OutputDriverValues(CMOS_2V5_TRIM, P_CMOS_SSTL_HSTL, P2V5); break;
                case OutputType.CMOS_PN_2V5: val = new OutputDriverValues(CMOS_2V5_TRIM, PN_CMOS_SSTL_HSTL, P2V5); break;
                case OutputType.CMOS_N_3V3: val = new OutputDriverValues(CMOS_3V3_TRIM, N_CMOS_SSTL_HSTL, P3V3); break;
                case OutputType.CMOS_P_3V3: val = new OutputDriverValues(CMOS_3V3_TRIM, P_CMOS_SSTL_HSTL, P3V3); break;
                case OutputType.CMOS_PN_3V3: val = new OutputDriverValues(CMOS_3V3_TRIM, PN_CMOS_SSTL_HSTL, P3V3); break;
                // HCSL uses one trim at every voltage; only vddo changes.
                case OutputType.HCSL_1V8: val = new OutputDriverValues(HCSL_TRIM, HCSL, P1V8); break;
                case OutputType.HCSL_2V5: val = new OutputDriverValues(HCSL_TRIM, HCSL, P2V5); break;
                case OutputType.HCSL_3V3: val = new OutputDriverValues(HCSL_TRIM, HCSL, P3V3); break;
                case OutputType.LowPowerLVPECL_2V5: val = new OutputDriverValues(LowPowerLVPECL_2V5_TRIM, LowPowerLVPECL, P2V5); break;
                case OutputType.LowPowerLVPECL_3V3: val = new OutputDriverValues(LowPowerLVPECL_3V3_TRIM, LowPowerLVPECL, P3V3); break;
                case OutputType.LVPECL_2V5: val = new OutputDriverValues(LVPECL_2V5_TRIM, LVPECL, P2V5); break;
                case OutputType.LVPECL_3V3: val = new OutputDriverValues(LVPECL_3V3_TRIM, LVPECL, P3V3); break;
                // LVDS at 1.8V and 2.5V share trim 4, which is also the 3.3V SSTL trim; the driver
                // code keeps them apart.
                case OutputType.LVDS_1V8: val = new OutputDriverValues(LVDS_1V8_TRIM, LVDS, P1V8); break;
                case OutputType.LVDS_2V5: val = new OutputDriverValues(LVDS_2V5_TRIM, LVDS, P2V5); break;
                case OutputType.LVDS_3V3: val = new OutputDriverValues(LVDS_3V3_TRIM, LVDS, P3V3); break;
                // HSTL uses one trim and exists only at 1.5V; the driver code alone selects the
                // pin.
                case OutputType.HSTL_N_1V5: val = new OutputDriverValues(HSTL_TRIM, N_CMOS_SSTL_HSTL, P1V5); break;
                case OutputType.HSTL_P_1V5: val = new OutputDriverValues(HSTL_TRIM, P_CMOS_SSTL_HSTL, P1V5); break;
                case OutputType.HSTL_PN_1V5: val = new OutputDriverValues(HSTL_TRIM, PN_CMOS_SSTL_HSTL, P1V5); break;
                case OutputType.SSTL_N_1V8: val = new OutputDriverValues(SSTL_1V8_TRIM, N_CMOS_SSTL_HSTL, P1V8); break;
                case OutputType.SSTL_P_1V8: val = new OutputDriverValues(SSTL_1V8_TRIM, P_CMOS_SSTL_HSTL, P1V8); break;
                case OutputType.SSTL_PN_1V8: val = new OutputDriverValues(SSTL_1V8_TRIM, PN_CMOS_SSTL_HSTL, P1V8); break;
                case OutputType.SSTL_N_2V5: val = new OutputDriverValues(SSTL_2V5_TRIM, N_CMOS_SSTL_HSTL, P2V5); break;
                case OutputType.SSTL_P_2V5: val = new OutputDriverValues(SSTL_2V5_TRIM, P_CMOS_SSTL_HSTL, P2V5); break;
                case OutputType.SSTL_PN_2V5: val = new OutputDriverValues(SSTL_2V5_TRIM, PN_CMOS_SSTL_HSTL, P2V5); break;
                case OutputType.SSTL_N_3V3: val = new OutputDriverValues(SSTL_3V3_TRIM, N_CMOS_SSTL_HSTL, P3V3); break;
                case OutputType.SSTL_P_3V3: val = new OutputDriverValues(SSTL_3V3_TRIM, P_CMOS_SSTL_HSTL, P3V3); break;
                case OutputType.SSTL_PN_3V3: val = new OutputDriverValues(SSTL_3V3_TRIM, PN_CMOS_SSTL_HSTL, P3V3); break;
                // INVALID_OPTION is written as the PN 3.3V CMOS setting rather than rejected, so
                // reading these values back gives CMOS_PN_3V3, not INVALID_OPTION.
                case OutputType.INVALID_OPTION: val = new OutputDriverValues(CMOS_3V3_TRIM, PN_CMOS_SSTL_HSTL, P3V3); break;
                // This is reached only by an integer cast outside the declared members.
                default: throw new ArgumentOutOfRangeException("", "The output type " + type.GetTypeCode().ToString() + " is not a valid option for the device.");
            }            
            return val;
        }

        /// <summary>
        /// Takes all of the OD register values or all of the OE register values and assigns them to a single object to be returned
        /// </summary>
        public class OutputDriverValues
        {
            /// <summary>Amount of Overshoot</summary>
            public byte trim;
            /// <summary>Type of Output (e.g. LVDS, CMOS, LVPECL)</summary>
            public byte driver;
            /// <summary>The Voltage of the Output (e.g. 3.3V, 2.5V)</summary>
            public byte vddo;
            
            /// <summary>
            /// Constructor for the output cycle values class
            /// </summary>
            /// <param name="t">Trim bits value</param>
            /// <param name="d">Driver bits value</param>
            /// <param name="v">Voltage bits value</param>
            public OutputDriverValues(byte t, byte d, byte v)
            {
                // All three parameters are bytes, so swapping them still compiles. GetDriverValues
                // passes them in the order trim, driver, vddo.
                trim = t; driver = d; vddo = v;
            }
        }
        /// <summary>
        /// A list of the different values for the OD OE cycle
        /// </summary>
        public enum OutputType
        {
            /// <summary>Positive Single Ended 3.3V CMOS</summary>
            CMOS_P_3V3,
            /// <summary>Negative Single Ended 3.3V CMOS</summary>
            CMOS_N_3V3,
            /// <summary>Both Single ended 3.3V CMOS</summary>
            CMOS_PN_3V3,
            /// <summary>Positive Single Ended 2.5V CMOS</summary>
            CMOS_P_2V5,
            /// <summary>Negative Single Ended 2.5V CMOS</summary>
            CMOS_N_2V5,
            /// <summary>Both Single ended 2.5V CMOS</summary>
            CMOS_PN_2V5,
            /// <summary>Positive Single Ended 1.8V CMOS</summary>
            CMOS_P_1V8,
            /// <summary>Negative Single Ended 1.8V CMOS</summary>
            CMOS_N_1V8,
            /// <summary>Both Single ended 1.8V CMOS</summary>
            CMOS_PN_1V8,

            /// <summary>Positive Single Ended 3.3V SSTL</summary>
            SSTL_P_3V3,
            /// <summary>Negative Single Ended 3.3V SSTL</summary>
            SSTL_N_3V3,
            /// <summary>Both Single ended 3.3V SSTL</summary>
            SSTL_PN_3V3,
            /// <summary>Positive Single Ended 2.5V SSTL</summary>
            SSTL_P_2V5,
            /// <summary>Negative Single Ended 2.5V SSTL</summary>
            SSTL_N_2V5,
            /// <summary>Both Single ended 2.5V SSTL</summary>
            SSTL_PN_2V5,
            /// <summary>Positive Single Ended 1.8V SSTL</summary>
            SSTL_P_1V8,
            /// <summary>Negative Single Ended 1.8V SSTL</summary>
            SSTL_N_1V8,
            /// <summary>Both Single ended 1.8V SSTL</summary>
            SSTL_PN_1V8,

            /// <summary>Positive Single Ended 1.5V HSTL</summary>
            HSTL_P_1V5,
            /// <summary>Negative Single Ended 1.5V HSTL</summary>
            HSTL_N_1V5,
            /// <summary>Both Single ended 1.5V HSTL</summary>
            HSTL_PN_1V5,

            /// <summary>3.3V LVPECL</summary>
            LVPECL_3V3,
            /// <summary>2.5V LVPECL</summary>
            LVPECL_2V5,

            /// <summary>3.3V LVDS</summary>
            LVDS_3V3,
            /// <summary>2.5V LVDS</summary>
            LVDS_2V5,
            /// <summary>1.8V LVDS</summary>
            LVDS_1V8,

            /// <summary>3.3V HCSL</summary>
            HCSL_3V3,
            /// <summary>2.5V HCSL</summary>
            HCSL_2V5,
            /// <summary>1.8V HCSL</summary>
            HCSL_1V8,

            /// <summary>3.3V LowPowerLVPECL</summary>
            LowPowerLVPECL_3V3,
            /// <summary>2.5V LowPowerLVPECL</summary>
            LowPowerLVPECL_2V5,
        
            /// <summary>Indicates some problem with the register settings</summary>
            INVALID_OPTION = -1
        }
        /// <summary>
        /// Settings that allow the outputs to be inverted.
        /// </summary>
        public enum OutputInversionOption
        {
            ///<summary>No inversion, CLKAN, and CLKBN are independent of the other two outputs.</summary>
            NoInverstion,
            ///<summary>CLKAN has the same relationship as CLKA normally has</summary>
            CLKA_Inverted,
            ///<summary>CLKBN has the same relationship as CLKB normally has</summary>
            CLKB_Inverted,
            ///<summary>CLKAN/CLKA and CLKBN/CLKB are inverted, CLKAN not actually att CLKA, but CLKN for that port.</summary>
            CLKAB_Inverted
        }
        /// <summary>
        /// Settings that are applied to the output when the clock chip enters a state where that particular
        /// clock is disabled.
        /// </summary>
        public enum OutputDisableStateOption
        {
            ///<summary>The signal will not even be routed to the output, leaving the output to be tristated, the output is not doing anything, so it is hi impedance.</summary>
            Tristate,
            ///<summary>Enters a low state, or runs at 125MHz if the output is configured to be used as a reference clock.</summary>
            StopLow,
            ///<summary>Enters a high state.</summary>
            StopHigh,
            ///<summary>Never shuts off, thus cannot be controlled.</summary>
            AlwaysOn
        }
    }
}
