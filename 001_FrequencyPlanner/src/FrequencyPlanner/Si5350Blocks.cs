/*
 * Holds one chip configuration: two optional PLL plans, an optional output driver list, a supply
 * voltage and a mode flag. Most methods first merge the clock lists of both plans, A before B,
 * into one list, then walk channel numbers 0 to 7 to check rules or build text. A null plan is
 * skipped, and the register-map text writes a zeroed placeholder section for it. Text for a
 * channel pairs the clock found by channel number with the driver found by the same number.
 */
using System;
using System.Text;
using System.Globalization;

namespace FrequencyPlanner
{
    //This is a class that packages a whole Si5350's settings
    //in a convenient way
    public class Si5350Blocks
    {
        /// <summary>
        /// Either plan may be null, and every method here checks before using it.
        /// </summary>
        public Si5350FreqPlan planA;
        public Si5350FreqPlan planB;
        public Si5350OutputDriverList drivers;
        public double VDD;
        /// <summary>
        /// Only chooses between the Automatic and Manual header lines in ToRegMapFileString.
        /// </summary>
        public bool useAutoMode;

        public Si5350Blocks()
        {
            VDD = 3.3;
			useAutoMode = true;
        }

        /// <summary>
        /// In Generator or Disable mode one line is written, from planA if present and otherwise
        /// from planB, always labelled XTAL. In other modes each present plan adds a line labelled
        /// XTAL or CLKIN by its useCrystal flag. fin is divided by 1,000,000 and printed with nine
        /// decimals in invariant culture, so 25,000,000 becomes "25.000000000".
        /// </summary>
        public string PrintMainInputFrequency(Si5351.Si535xDef chipType)
        {
            //this is for printing comment in single mode
            bool printed_PLLA = false;
            string strSingle = "";
            if (chipType.mode == Si5350FindDividers.Si5350Mode.Generator || chipType.mode == Si5350FindDividers.Si5350Mode.Disable)
			{
				if (planA != null)
				{
					strSingle = "#XTAL (MHz) = " + ((double)(planA.fin.ConvertToDouble() / 1000000.0)).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
				}
				else if (planB != null)
				{
					strSingle = "#XTAL (MHz) = " + ((double)(planB.fin.ConvertToDouble() / 1000000.0)).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
				}
				else
				{
					strSingle = "#Error: no input frequency found\r\n";
				}
			}
            else
            {
                if (planA != null)
                {
                    if (planA.useCrystal)
                    {
                        strSingle = "#XTAL (MHz) = " + ((double)(planA.fin.ConvertToDouble() / 1000000.0)).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                    }
                    else
                    {
                        strSingle = "#CLKIN (MHz) = " + ((double)(planA.fin.ConvertToDouble() / 1000000.0)).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                        // Set only on planA's CLKIN path, so when both plans use CLKIN just one
                        // CLKIN line appears, while two XTAL lines can both appear.
                        printed_PLLA = true;
                    }
                }
                if (planB != null)
                {
                    if (planB.useCrystal)
                    {
                        strSingle += "#XTAL (MHz) = " + ((double)(planB.fin.ConvertToDouble() / 1000000.0)).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                    }
                    else if (printed_PLLA == false)
                    {
                        strSingle += "#CLKIN (MHz) = " + ((double)(planB.fin.ConvertToDouble() / 1000000.0)).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                    }
                }
            }
            return strSingle;
        }

        /// <summary>
        /// Returns true only when no merged channel numbered 0 to 7 has a nonzero phase offset; the
        /// loop runs through all eight channels instead of stopping at the first offset.
        /// </summary>
        public bool CheckPhaseOffsetNVMRule()
        {
            bool error = false;
            Si5350OutputClock chan = null;
            Si5350OutputClockList combined = new Si5350OutputClockList();
            //put all active clock drivers in one list
            if (planA != null)
            {
                for (byte i = 0; i < planA.clocks.Count; i++)
                {
                    combined.AddChannel(planA.clocks.GetChannel(i));
                }
            }
            if (planB != null)
            {
                for (byte i = 0; i < planB.clocks.Count; i++)
                {
                    combined.AddChannel(planB.clocks.GetChannel(i));
                }
            }
            for (byte i = 0; i < 8; i++)
            {
                chan = combined.GetChannelByNumber(i);
                if (chan != null && chan.phaseOffsetns != 0)
                {
                    error = true;
                }
            }
            return (!error);
        }

        /// <summary>
        /// Returns false only when both plans use center spread; a null plan uses none.
        /// </summary>
        public bool CheckSSCCenterSpreadNVMRule()
        {
            //2 SSC plls cannot both be in center spread
            if (planA != null && planA.sscDir == Si5351.Si5351DUT.SpreadDirection.Center
                && planB != null && planB.sscDir == Si5351.Si5351DUT.SpreadDirection.Center)
            {
                // Both plans must exist and both use center spread to fail; one null plan passes.
                return false;
            }
            return true;
        }

        //For clocks 3-6, FS has to be 0
        public bool CheckFSforClocks3to6()
        {
            Si5350OutputClock chan = null;
            Si5350OutputClockList combined = new Si5350OutputClockList();
            //put all active clock drivers in one list
            if (planA != null)
            {
                for (byte i = 0; i < planA.clocks.Count; i++)
                {
                    combined.AddChannel(planA.clocks.GetChannel(i));
                }
            }
            if (planB != null)
            {
                for (byte i = 0; i < planB.clocks.Count; i++)
                {
                    combined.AddChannel(planB.clocks.GetChannel(i));
                }
            }
            //FS only valid for clock 0-2
            for (byte i = 3; i < 6; i++)
            {
                // The loop covers channel numbers 3, 4 and 5. A channel is checked only when the
                // driver list exists and holds a powered-up driver for it, and its first nonzero
                // foutFS ends the check with false.
                chan = combined.GetChannelByNumber(i);
                if (chan != null && drivers != null && drivers.GetDriverByNumber(chan.channelNumber) != null && drivers.GetDriverByNumber(chan.channelNumber).powerDown == false)
                {
                    if (chan.foutFS != new RationalFraction(0L))
                        return false;
                }
            }
            return true;
        }

        //This is the class used for writing out values to the Si5338 wizard
        public string ToRegMapFileString()
        {
            // Writes the mode line, a PLL A section and a PLL B section, then one block for each
            // channel 0 to 7, and ends with a "#" line. A missing plan gets zeroed placeholder
            // lines, and PLL B's placeholder adds a pull range line.
            Si5350OutputClock chan = null;
            StringBuilder strReturnString = new StringBuilder();
            Si5350OutputClockList combined = new Si5350OutputClockList();
            strReturnString.Append("#Mode = ");
            if (useAutoMode)
            {
                strReturnString.Append("Automatic\r\n");
            }
            else
            {
                strReturnString.Append("Manual\r\n");
            }
            if (planA == null)  //fill in blank if no planA
            {
                strReturnString.Append("#PLL A\r\n# Input Frequency (MHz) = 0.0\r\n# VCO Frequency (MHz) =  0.0\r\n");
            }
            else //print out PLLA
            {
                strReturnString.Append("#PLL A\r\n");
                strReturnString.Append(planA.ToRegMapFileString());
                //put all active clock drivers in one list
                for (byte i = 0; i < planA.clocks.Count; i++)
                {
                    combined.AddChannel(planA.clocks.GetChannel(i));
                }
            }
            if (planB == null)  //fill in blank if no planB
            {
                strReturnString.Append("#PLL B\r\n# Input Frequency (MHz) = 0.0\r\n# VCO Frequency (MHz) =  0.0\r\n# Pull Range (ppm) = 0.0\r\n");
            }
            else //print out PLLB
            {
                strReturnString.Append("#PLL B\r\n");
                strReturnString.Append(planB.ToRegMapFileString());
                //put all active clock drivers in one list
                for (byte i = 0; i < planB.clocks.Count; i++)
                {
                    combined.AddChannel(planB.clocks.GetChannel(i));
                }
            }
            strReturnString.Append("#Output Clocks\r\n");
            for (byte i = 0; i < 8; i++)
            {
                chan = combined.GetChannelByNumber(i);
                // A channel that is absent from both plans or not enabled prints only "Powered =
                // Off", and no driver text is written for it.
                if (chan == null || !chan.isEnabled) //print out powered off driver
                {
                    strReturnString.Append("#Channel " + i + "\r\n" + "# Powered = Off\r\n");
                }
                else
                {
                    strReturnString.Append(chan.ToRegMapFileString());
                    // Driver text follows the clock text only when the driver list exists and
                    // holds a driver for that channel.
                    if (drivers != null)
                    {
                        if (drivers.GetDriverByNumber(chan.channelNumber) != null)
                            strReturnString.Append(drivers.GetDriverByNumber(i).ToRegMapFileString());
                    }
                }
            }
            strReturnString.Append("#\r\n");
            return strReturnString.ToString();
        }

        //This is the toString method, used for ToString-ing this class
        public override string ToString()
        {
            // Unlike the register-map text, this omits a null plan entirely, and channels with no
            // clock print nothing.
            Si5350OutputClock chan = null;
            StringBuilder str2ReturnString = new StringBuilder();
            Si5350OutputClockList combined = new Si5350OutputClockList();
            if (planA != null)
            {
                str2ReturnString.Append("PLL A\r\n");
                str2ReturnString.Append(planA.ToString());
                //put all active clock drivers in one list
                for (byte i = 0; i < planA.clocks.Count; i++)
                {
                    combined.AddChannel(planA.clocks.GetChannel(i));
                }
            }
            if (planB != null)
            {
                str2ReturnString.Append("PLL B\r\n");
                str2ReturnString.Append(planB.ToString());
                //put all active clock drivers in one list
                for (byte i = 0; i < planB.clocks.Count; i++)
                {
                    combined.AddChannel(planB.clocks.GetChannel(i));
                }
            }
            str2ReturnString.Append("Output Clocks\r\n");
            for (byte i = 0; i < 8; i++)
            {
                // With a driver list of exactly three drivers, printing stops after channel 2; for
                // example, channels 0 to 2 are listed and 3 to 7 are not.
                if (drivers != null && drivers.Count == 3 && i > 2)
                    break;
                chan = combined.GetChannelByNumber(i);
                if (chan != null)
                {
                    // The clock text is printed only when a driver exists and is powered up. A
                    // powered-down driver prints "Powered Off" and continue skips its driver text.
                    // With no matching driver, or no driver list, nothing is printed for the
                    // channel.
                    if (drivers != null)
                        if (drivers.GetDriverByNumber(chan.channelNumber) != null)
                        {
                            if (drivers.GetDriverByNumber(chan.channelNumber).powerDown == false)
                            {
                                str2ReturnString.Append(chan.ToString());
                            }
                            else //print out inactive clock driver
                            {
                                str2ReturnString.Append("Channel " + i + "\r\n");
                                str2ReturnString.Append(" Powered Off\r\n");
                                continue;
                            }
                        }
                    if (drivers != null)
                    {
                        if (drivers.GetDriverByNumber(chan.channelNumber) != null)
                            str2ReturnString.Append(drivers.GetDriverByNumber(i).ToString());
                    }
                }
            }
            str2ReturnString.Append("\r\n");
            return str2ReturnString.ToString();
        }

        //This function unifies the output drivers into a single list
        public Si5350OutputClockList GetCombinedClockList()
        {
            // Uses the same merge as the other methods, with planA's channels added before
            // planB's.
            Si5350OutputClockList combined = new Si5350OutputClockList();
            //put all active clock drivers in one list
            if (planA != null)
            {
                for (byte i = 0; i < planA.clocks.Count; i++)
                {
                    combined.AddChannel(planA.clocks.GetChannel(i));
                }
            }
            if (planB != null)
            {
                for (byte i = 0; i < planB.clocks.Count; i++)
                {
                    combined.AddChannel(planB.clocks.GetChannel(i));
                }
            }
            return combined;
        }
    }
}
