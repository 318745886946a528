/*
 * Holds one candidate clock plan: the input, PFD and VCO frequencies with the feedback divider,
 * the PLL profile, spread-spectrum or pull-range settings, and a list of output clocks, each with
 * its own multisynth and R divider. Plans, clock lists and channels are deep-copied through Clone,
 * so a planner can vary a copy without touching the original. Static comparer properties let
 * ArrayList sorts order plans by how many integer dividers they use, and order channels by
 * requested frequency or multisynth divider. Each plan and channel renders itself either as a
 * readable report or as '#'-prefixed register map lines with invariant-culture numbers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Si5351;

namespace FrequencyPlanner
{
    /// <summary>
    /// Frequencies are RationalFraction values in Hz; every report divides them by 1,000,000 to
    /// print MHz with nine decimals.
    /// </summary>
    public class Si5350FreqPlan : ICloneable
    {
        const byte maxChannelCount = 8;

        public bool useCrystal; // If set to false assume CMOS input
        /// <summary>
        /// Load capacitance code 0–3, turned into picofarads by GetLoadCapVal_pf; the constructor
        /// sets 2, which reads as 8 pF.
        /// </summary>
        public byte loadCap;

        public RationalFraction fin;
        public RationalFraction fvco;
        public RationalFraction fbDivider;
        public RationalFraction pfd;
        /// <summary>
        /// Selects the closing section of both reports: spread spectrum for PLLA, pull range for
        /// PLLB.
        /// </summary>
        public PllProfile profile;
        public Si5350OutputClockList clocks;
        /// <summary>
        /// Input divider, printed as the F divider next to the PFD; the constructor starts it at 1.
        /// </summary>
        public byte fdiv;

        public Si5351DUT.SpreadDirection sscDir;
        /// <summary>
        /// A fraction rather than a percent: both reports multiply by 100, so 0.005 prints as 0.50.
        /// </summary>
        public double spreadAmount;

        /// <summary>
        /// Passed to Si5351DUT.ConvertKvToPullRange for PLLB plans; at 0.0 ToString prints no pull
        /// range line, while the register map text writes a literal 0.0.
        /// </summary>
        public double Kv;

        /// <summary>
        /// Starts as a crystal-fed PLLA plan with zero frequencies, a feedback divider of 1, an
        /// empty clock list and spread spectrum off.
        /// </summary>
        public Si5350FreqPlan()
        {
            fdiv = 1;
            useCrystal = true;
            profile = PllProfile.PLLA;
            fin = new RationalFraction(0);
            pfd = new RationalFraction(0);
            fvco = new RationalFraction(0);
            fbDivider = new RationalFraction(1);
            clocks = new Si5350OutputClockList();
            loadCap = 2;  // default to 8pf load cap
            sscDir = Si5351DUT.SpreadDirection.Off;
            spreadAmount = 0;
        }

        /// <summary>
        /// Builds the readable report in the current culture. The PFD and F divider appear only for
        /// a CMOS input, and the closing section depends on the profile: SSC for PLLA, and for PLLB
        /// a pull range only when Kv is nonzero.
        /// </summary>
        public override string ToString()
        {
            char plusMinusSymbol = '±';
            string resultString = " Input Frequency (MHz) = " + (fin.ConvertToDouble() / 1000000).ToString("F9") + "\r\n";
            // A crystal input skips the F divider and PFD lines.
            if (!useCrystal)
            {
                resultString += " F divider = " + fdiv.ToString() + "\r\n PFD (MHz) = " + (pfd.ConvertToDouble() / 1000000).ToString("F9") + "\r\n";
            }
            resultString += " VCO Frequency (MHz) =  " + (fvco.ConvertToDouble() / 1000000).ToString("F9") + "\r\n Feedback Divider = " + fbDivider.ToString() + "\r\n";

            if (profile == PllProfile.PLLA)
            {
                if (sscDir == Si5351DUT.SpreadDirection.Off)
                {
                    resultString += " SSC disabled\r\n";
                }
                else if (sscDir == Si5351DUT.SpreadDirection.Center)
                {
                    // A spreadAmount of 0.0125 prints as "± %) = 1.25".
                    resultString += " SSC center spread (" + plusMinusSymbol + "%) = " + (spreadAmount * 100).ToString("F2") + "\r\n";
                }
                else if (sscDir == Si5351DUT.SpreadDirection.Up)
                {
                    resultString += " SSC down spread (-%) = " + (spreadAmount * 100).ToString("F2") + "\r\n";
                }
            }
            else if (profile == PllProfile.PLLB && Kv != 0.0)
            {
                // Converts Kv to ± ppm and prints it with one decimal.
                double pullrange = Si5351DUT.ConvertKvToPullRange(Kv);
                resultString += " Pull Range (" + plusMinusSymbol + "ppm) = " + pullrange.ToString("F1") + "\r\n";
            }

            // A blank line closes the plan section of the report.
            resultString += "\r\n";

            return resultString;

        }

        /// <summary>
        /// Maps loadCap codes 0, 1, 2 and 3 to "0", "6", "8" and "10" pF. Any other code gives an
        /// empty string, so the register map line then ends right after the equals sign.
        /// </summary>
        public string GetLoadCapVal_pf()
        {
            switch (loadCap)
            {
                case 0:
                    return "0";

                case 1:
                     return "6";

                case 2:
                    return "8";

                case 3:
                    return "10";
            }

            return "";
        }

        /// <summary>
        /// Same content as ToString, but each line starts with '#', the F divider and PFD are
        /// always written, and the internal load cap appears for crystal-fed PLLA plans. Numbers
        /// use InvariantCulture, so the decimal separator is '.' on any machine locale.
        /// </summary>
        public string ToRegMapFileString()
        {
             char plusMinusSymbol = '±';
            string resultString = "# Input Frequency (MHz) = " + (fin.ConvertToDouble() / 1000000).ToString("F9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
            resultString += "# F divider = " + fdiv.ToString() + "\r\n# PFD (MHz) = " + (pfd.ConvertToDouble() / 1000000).ToString("F9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";

            resultString += "# VCO Frequency (MHz) =  " + (fvco.ConvertToDouble() / 1000000).ToString("F9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n# Feedback Divider = " + fbDivider.ToString() + "\r\n";

            if (profile == PllProfile.PLLA)
            {
                if (useCrystal)
                    resultString += "# Internal Load Cap (pf) = " + GetLoadCapVal_pf() + "\r\n";

                if (sscDir == Si5351DUT.SpreadDirection.Off)
                {
                    resultString += "# SSC disabled\r\n";
                }
                else if (sscDir == Si5351DUT.SpreadDirection.Center)
                {
                    resultString += "# SSC center spread (" + plusMinusSymbol + "%) = " + (spreadAmount * 100).ToString("F2", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                }
                else if (sscDir == Si5351DUT.SpreadDirection.Up)
                {
                    resultString += "# SSC down spread (-%) = " + (spreadAmount * 100).ToString("F2", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                }
            }
            else if (profile == PllProfile.PLLB)
            {
                // PLLB always gets a pull range line here, even at Kv 0.0, where ToString prints
                // none.
                if (Kv == 0.0)
                {
                    resultString += "# Pull Range (" + plusMinusSymbol + "ppm) = 0.0\r\n";
                }
                else
                {
                    double pullrange = Si5351DUT.ConvertKvToPullRange(Kv);
                    resultString += "# Pull Range (" + plusMinusSymbol + "ppm) = " + pullrange.ToString("F1", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                }
            }

            return resultString;
        }

        // Defining our own clone to do a deep copy.
        public object Clone()
        {
            // Starts from a default plan and overwrites every field. The RationalFraction members
            // and the clock list are cloned, so the copy shares none of them with this plan.
            Si5350FreqPlan newCopy = new Si5350FreqPlan();
            newCopy.profile = this.profile;
            newCopy.fin = (RationalFraction)this.fin.Clone();
            newCopy.fvco = (RationalFraction)this.fvco.Clone();
            newCopy.fbDivider = (RationalFraction)this.fbDivider.Clone();
            newCopy.clocks = (Si5350OutputClockList)this.clocks.Clone();
            newCopy.pfd = (RationalFraction)this.pfd.Clone();
            newCopy.loadCap = this.loadCap;
            newCopy.fdiv = this.fdiv;
            newCopy.useCrystal = this.useCrystal;
            newCopy.spreadAmount = this.spreadAmount;
            newCopy.sscDir = this.sscDir;
			newCopy.Kv = this.Kv;

            return newCopy;
        }

        /// <summary>
        /// Counts whole-number dividers. Each enabled channel with an integer multisynth divider
        /// adds one, and disabled channels are ignored. An integer feedback divider adds two, one
        /// for each PLL. For example, three enabled integer channels plus an integer feedback
        /// divider give 5.
        /// </summary>
        public byte GetNumberOfIntegerDividersAll()
        {
            byte count = 0;

            for (byte index = 0; index < clocks.Count; index++)
            {
                if (clocks.GetChannel(index).isEnabled && clocks.GetChannel(index).divider.IsWholeNumber())
                {
                    count++;
                }
            }

            if (fbDivider.IsWholeNumber())
            {
                count++;      // we consider the feedback for PLL A Feedback and PLL B Feedback as single channels
                count++;
            }

            return (count);
        }

        /// <summary>
        /// Orders plans by integer-divider count, highest first. It returns 1 when the first plan
        /// has fewer, placing it after the second. Equal counts return 0, whatever the VCO
        /// frequencies are.
        /// </summary>
        private class DividerCountDescendingComparer : IComparer
        {
            public int Compare(object first, object second)
            {
                Si5350FreqPlan firstPlan = (Si5350FreqPlan)first;
                Si5350FreqPlan secondPlan = (Si5350FreqPlan)second;

                byte firstCount = firstPlan.GetNumberOfIntegerDividersAll();
                byte secondCount = secondPlan.GetNumberOfIntegerDividersAll();
                
                double firstFvco = firstPlan.fvco.ConvertToDouble();
                double secondFvco = secondPlan.fvco.ConvertToDouble();

                if (firstCount < secondCount)
                {
                    return 1;
                }
                else if (firstCount > secondCount)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
        }





        public enum PllProfile { PLLA, PLLB } ;

        /// <summary>
        /// Each read creates a new comparer to hand to ArrayList.Sort.
        /// </summary>
        public static IComparer DividerCountDescendingSorter { get { return new DividerCountDescendingComparer(); } }

    }

    /// <summary>
    /// One output channel: requested and achieved frequency, multisynth and R dividers, PLL source,
    /// phase offset and error, plus an FS frequency and divider pair that is reported only when
    /// set.
    /// </summary>
    public class Si5350OutputClock : ICloneable
    {

        /// <summary>
        /// Achieved frequency, used in the reports; ToFreqWithRefString falls back to fout when
        /// this equals zero.
        /// </summary>
        public RationalFraction actualFout;
        /// <summary>
        /// Requested frequency, the key used by FoutAscendingSorter.
        /// </summary>
        public RationalFraction fout;
        public RationalFraction foutFS;
        /// <summary>
        /// Multisynth divider. GetNumberOfIntegerDividersAll counts it when it is whole and the
        /// channel is enabled, and MultisynthDescendingSorter orders channels by it.
        /// </summary>
        public RationalFraction divider;
        public RationalFraction dividerFS;
        public bool isIDChannel;
        /// <summary>
        /// R divider after the multisynth. The reports print actualFout times rDivider as the
        /// multisynth output, so 10 MHz with rDivider 4 reads 40 MHz.
        /// </summary>
        public byte rDivider;
        /// <summary>
        /// Set to -1 by both constructors until assigned; channels 6 and 7 get no phase-offset line
        /// in either report.
        /// </summary>
        public int channelNumber;
        public PllLocation pllSource;
        public bool isEnabled;
        /// <summary>
        /// Printed in ppm with four decimals, and only in the register map text of an enabled
        /// channel.
        /// </summary>
        public decimal error;
        public double phaseOffsetns;
        /// <summary>
        /// Lookup key for GetChannelByOriginalLocation; it stays 0 unless set.
        /// </summary>
        public byte originalLocation;

        /// <summary>
        /// Either (-1) leaves the PLL choice open.
        /// </summary>
        public enum PllLocation { PLLA = 0, PLLB = 1, Either = -1 };

        /// <summary>
        /// Defaults to a disabled channel with number -1, divider and R divider 1, zero frequencies
        /// and an open PLL source.
        /// </summary>
        public Si5350OutputClock()
        {
            fout = new RationalFraction(0);
            divider = new RationalFraction(1);
            foutFS = new RationalFraction(0);
            dividerFS = new RationalFraction(1);
            rDivider = 1;
            pllSource = PllLocation.Either;
            phaseOffsetns = 0;
            isIDChannel = true;
            isEnabled = false;
            channelNumber = -1;
			actualFout = new RationalFraction(0);
        }

        // convenience constructor, however we still want to be able to break 
        // apart the construction of the object into discrete steps, hence 
        // some public definitions
        public Si5350OutputClock(bool isEnabled, int channelNumber, RationalFraction fout, PllLocation pll, bool isID)
        {
            // A disabled channel stores a zero fout whatever value is passed in. An enabled one
            // keeps its own clone of it. Error and originalLocation keep their defaults.
            if (isEnabled)
            {
                this.isEnabled = true;
                this.fout = (RationalFraction)fout.Clone();
            }
            else
            {
                this.isEnabled = false;
                this.fout = new RationalFraction(0);
            }

            this.isIDChannel = isID;
            this.channelNumber = channelNumber;
            this.pllSource = pll;
            this.divider = new RationalFraction(1);
            this.foutFS = new RationalFraction(0);
            this.dividerFS = new RationalFraction(1);
            this.actualFout = new RationalFraction(0);
            this.rDivider = 1;
            this.phaseOffsetns = 0;
        }

        public object Clone() // Defining our own clone to do a deep copy
        {
            // Copies every field and clones each RationalFraction, so the copy shares none of
            // them.
            Si5350OutputClock NewCopy = new Si5350OutputClock();

            NewCopy.channelNumber = this.channelNumber;
            NewCopy.divider = (RationalFraction)this.divider.Clone();
            NewCopy.dividerFS = (RationalFraction)this.dividerFS.Clone();
            NewCopy.fout = (RationalFraction)this.fout.Clone();
            NewCopy.foutFS = (RationalFraction)this.foutFS.Clone();
            NewCopy.isEnabled = this.isEnabled;
            NewCopy.isIDChannel = this.isIDChannel;
            NewCopy.pllSource = this.pllSource;
            NewCopy.rDivider = this.rDivider;
            NewCopy.error = this.error;
            NewCopy.phaseOffsetns = this.phaseOffsetns;
            NewCopy.originalLocation = this.originalLocation;
			NewCopy.actualFout = (RationalFraction)actualFout.Clone();

            return NewCopy;
        }


        /// <summary>
        /// Readable channel report in the current culture; a disabled channel yields an empty
        /// string.
        /// </summary>
        public override string ToString()
        {
            if (isEnabled)
            {
                string s = "";
                // Channels 6 and 7 end with a bare line break in place of the phase offset line.
                if (channelNumber == 6 || channelNumber == 7)
                {
                    s = "\r\n";
                }
                else
                {
                    s = "\r\n Initial phase offset (ns) = " + phaseOffsetns.ToString("F3") + "\r\n";
                }

                string result = "";
                result += "\r\n Output Frequency (MHz) = " + (actualFout.ConvertToDouble() / 1000000).ToString("F9") + "\r\n Multisynth Output Frequency (MHz) = " + (actualFout.ConvertToDouble() * this.rDivider / 1000000).ToString("F9") + "\r\n Multisynth Divider = " + divider.ToString();
                // The FS lines appear only when an FS divider other than 1 and a nonzero FS
                // frequency are both set.
                if (dividerFS.ConvertToDouble() != 1 && foutFS.ConvertToDouble() != 0)
                {
                    result += "\r\n FS Frequency (MHz) = " + (foutFS.ConvertToDouble() / 1000000).ToString("F9") + "\r\n FS Divider = " + dividerFS.ToString();
                }
                return "Channel " + channelNumber.ToString() + result + "\r\n R Divider = " + rDivider.ToString() + "\r\n PLL source = " + pllSource.ToString() + s;

            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Short label such as "25.000000000 from PLLA". It uses the requested fout when actualFout
        /// equals zero.
        /// </summary>
        public string ToFreqWithRefString()
        {
            if (actualFout == new RationalFraction(0.0))
            {
                return ((fout.ConvertToDouble() / 1000000).ToString("F9") + " from " + pllSource.ToString());
            }
            return ((actualFout.ConvertToDouble() / 1000000).ToString("F9") + " from " + pllSource.ToString());
        }

        /// <summary>
        /// Register map form of the channel, with invariant-culture numbers and the error in ppm.
        /// Unlike ToString, a disabled channel still produces a channel header and a zero output
        /// frequency line.
        /// </summary>
        public string ToRegMapFileString()
        {
            if (isEnabled)
            {
                string s = "";

                if (channelNumber == 6 || channelNumber == 7)
                {
                    s = "\r\n"; // Phase offsets do not apply to Ch6 or Ch7
                }
                else 
                { 
                    s = "\r\n# Initial phase offset (ns) = " + phaseOffsetns.ToString("F3", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                }
                string result = "";
                result += "\r\n# Output Frequency (MHz) = " + (actualFout.ConvertToDouble() / 1000000).ToString("F9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n# Multisynth Output Frequency (MHz) = " + (actualFout.ConvertToDouble() * this.rDivider / 1000000).ToString("F9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n# Multisynth Divider = " + divider.ToString();
                if (dividerFS.ConvertToDouble() != 1 && foutFS.ConvertToDouble() != 0)
                {
                    result += "\r\n# FS Frequency (MHz) = " + (foutFS.ConvertToDouble() / 1000000).ToString("F9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n# FS Divider = " + dividerFS.ToString();
                }
                return "#Channel " + channelNumber.ToString() + result + "\r\n# R Divider = " + rDivider.ToString() + "\r\n# PLL source = " + pllSource.ToString() + s + "# Error (ppm) = " + error.ToString("F4", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
            }
            else
            {
                return "#Channel " + channelNumber.ToString() + "\r\n# Output Frequency (MHz) = 0.0";
            }
        }




        /// <summary>
        /// Orders channels by requested fout with the higher frequency first. When the second is
        /// lower it returns -1, which puts the first ahead. Equal frequencies return 0.
        /// </summary>
        private class FoutAscendingComparer : IComparer
        {
            public int Compare(object first, object second)
            {
                Si5350OutputClock firstclk = (Si5350OutputClock)first;
                Si5350OutputClock secondclk = (Si5350OutputClock)second;
                RationalFraction firstFreq = (RationalFraction)firstclk.fout.Clone();
                RationalFraction secondFreq = (RationalFraction)secondclk.fout.Clone();

                if (secondFreq < firstFreq)
                {
                    return (-1);
                }
                else if (secondFreq > firstFreq)
                {
                    return (1);
                }
                else
                {
                    return (0);
                }

            }
        }

        /// <summary>
        /// Orders channels by multisynth divider, larger divider first, using the same sign
        /// convention.
        /// </summary>
        private class MultisynthDescendingComparer : IComparer
        {
            public int Compare(object first, object second)
            {
                Si5350OutputClock firstclk = (Si5350OutputClock)first;
                Si5350OutputClock secondclk = (Si5350OutputClock)second;
                RationalFraction firstMultisynth = (RationalFraction)firstclk.divider.Clone();
                RationalFraction secondMultisynth = (RationalFraction)secondclk.divider.Clone();

                if (secondMultisynth < firstMultisynth)
                {
                    return (-1);
                }
                else if (secondMultisynth > firstMultisynth)
                {
                    return (1);
                }
                else
                {
                    return (0);
                }


            }
        }

        public static IComparer FoutAscendingSorter { get { return new FoutAscendingComparer(); } }
        public static IComparer MultisynthDescendingSorter { get { return new MultisynthDescendingComparer(); } }

    }

    /// <summary>
    /// Ordered list of output clocks in an ArrayList. Indices are list positions and change after a
    /// sort, while channelNumber and originalLocation stay with each channel.
    /// </summary>
    public class Si5350OutputClockList : ICloneable
    {
        public const byte MAX_CHANNEL_COUNT = 8;

        private ArrayList channels;

        public Si5350OutputClockList()
        {
            channels = new ArrayList();
        }

        public void AddChannel(Si5350OutputClock channel)
        {
            // Throws once the list already holds eight channels.
            if (channels.Count == MAX_CHANNEL_COUNT)
            {
                throw new ArgumentOutOfRangeException("channel count", "The maximum channel count can only be " + MAX_CHANNEL_COUNT.ToString());
            }
            channels.Add(channel);
        }

        public void AddChannel(int channelNumber, Si5350OutputClock.PllLocation pll, RationalFraction fout, bool isIDChannel)
        {

            if (channels.Count == MAX_CHANNEL_COUNT)
            {
                throw new ArgumentOutOfRangeException("channel count", "The maximum channel count can only be " + MAX_CHANNEL_COUNT.ToString());
            }
            Si5350OutputClock channel = new Si5350OutputClock();
            channel.isEnabled = true;
            channel.pllSource = pll;
            channel.isIDChannel = isIDChannel;
            // fout is stored as passed in, not cloned as the Si5350OutputClock constructor does.
            channel.fout = fout;
            channel.channelNumber = channelNumber;

            channels.Add(channel);
        }

        public void AddChannel(int channelNumber, bool enabled, Si5350OutputClock.PllLocation pll, RationalFraction fout, bool isIDChannel, double phaseOffset)
        {
            Si5350OutputClock channel = new Si5350OutputClock();
            channel.isEnabled = enabled;
            channel.pllSource = pll;
            channel.isIDChannel = isIDChannel;
            channel.fout = fout;
            channel.channelNumber = channelNumber;
            channel.phaseOffsetns = phaseOffset;
            channels.Add(channel);
        }

        /// <summary>
        /// Adds an enabled channel whose number stays -1 and whose PLL source stays Either.
        /// </summary>
        public void AddChannel(RationalFraction fout)
        {
            Si5350OutputClock channel = new Si5350OutputClock();
            channel.isEnabled = true;
            channel.isIDChannel = true;
            channel.fout = fout;
            channels.Add(channel);
        }

        /// <summary>
        /// Records originalLocation, so the channel can be found again with
        /// GetChannelByOriginalLocation after the list is reordered.
        /// </summary>
        public void AddChannel(RationalFraction fout, Si5350OutputClock.PllLocation pll, RationalFraction divider, byte rDivider, byte originalLocation)
        {
            Si5350OutputClock channel = new Si5350OutputClock();
            channel.isEnabled = true;
            channel.isIDChannel = true;
            channel.fout = fout;
            channel.divider = divider;
            channel.pllSource = pll;
            channel.rDivider = rDivider;
            channel.originalLocation = originalLocation;
            channels.Add(channel);
        }

        public void ClearChannels()
        {
            channels.Clear();
        }

        /// <summary>
        /// Returns null rather than throwing for an index past the end.
        /// </summary>
        public Si5350OutputClock GetChannel(byte index)
        {
            if (index >= channels.Count)
            {
                return null;
            }
            return ((Si5350OutputClock)(channels[index]));
        }

        public byte Count
        {
            get
            {
                return ((byte)channels.Count);
            }
        }

        /// <summary>
        /// Uses FoutAscendingSorter, which puts the highest requested frequency first.
        /// ArrayList.Sort does not keep equal items in their previous order.
        /// </summary>
        public void SortAscending()
        {
            channels.Sort(0, channels.Count, Si5350OutputClock.FoutAscendingSorter);
        }

        /// <summary>
        /// Puts the largest multisynth divider first.
        /// </summary>
        public void SortMultisynthDescending()
        {
            channels.Sort(0, channels.Count, Si5350OutputClock.MultisynthDescendingSorter);
        }



        /// <summary>
        /// Linear scan that returns the first channel with that number, or null.
        /// </summary>
        public Si5350OutputClock GetChannelByNumber(byte channelNumber)
        {
            for (byte i = 0; i < channels.Count; i++)
            {
                if (GetChannel(i).channelNumber == channelNumber)
                {
                    return ((Si5350OutputClock)(channels[i]));
                }
            }

            return null;
        }

        /// <summary>
        /// Linear scan on originalLocation. Channels whose location was never set hold 0, so a
        /// lookup of 0 returns whichever of them comes first in list order.
        /// </summary>
        public Si5350OutputClock GetChannelByOriginalLocation(byte locationNumber)
        {
            for (byte i = 0; i < channels.Count; i++)
            {
                if (GetChannel(i).originalLocation == locationNumber)
                {
                    return ((Si5350OutputClock)(channels[i]));
                }
            }

            return null;
        }

        /// <summary>
        /// Adds a clone of each channel through the limit-checking AddChannel overload, so the copy
        /// keeps the order and shares no channel objects.
        /// </summary>
        public object Clone()
        {
            Si5350OutputClockList newList = new Si5350OutputClockList();
            for (byte i = 0; i < channels.Count; i++)
            {
                newList.AddChannel((Si5350OutputClock)this.GetChannel(i).Clone());
            }

            return newList;
        }

    }
}
