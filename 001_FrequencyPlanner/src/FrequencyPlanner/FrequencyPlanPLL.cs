/*
 * Computes PLL divider settings for one input frequency and up to four outputs, using exact
 * RationalFraction arithmetic. The overloads that take longs wrap the values in fractions and
 * forward them. FindP0 picks the input prescaler, and the PFD input is the input divided by that
 * prescaler. Three kinds of search set the VCO frequency. One fixes the VCO at FIXED_FVCO_HZ and
 * derives each output's ratio. One scans even multipliers of a chosen best channel for a VCO
 * inside the Common limits. One takes the VCO from the caller. Every other output's ratio is the
 * VCO divided by that output, which may be a non-integer fraction.
 */
using System;

namespace FrequencyPlanner
{
    /// <summary>
    /// This class finds the closet dividers given a set of frequencies to generate from a single input frequency.
    /// </summary>
    public class FrequencyPlanPLL
    {
        /// <summary>
        /// Prescaler candidates, tried in ascending order by FindP0.
        /// </summary>
        static readonly byte [] P0 = new byte[] { 2, 4, 8, 16, 32 };
        /// <summary>
        /// Public, static and not readonly, so any assignment changes every later fixed-VCO plan.
        /// The value is 2.2 GHz.
        /// </summary>
        static public long FIXED_FVCO_HZ = 2200000000;

        /// <summary>
        /// Applies a ppm offset. For example, 100 MHz with 50 ppm gives errorHz = 100e6×50/1e6 =
        /// 5000 and a result of 100,005,000 Hz. A negative ppm lowers the frequency.
        /// </summary>
        public static decimal CalculateNewFrequency( decimal originalHz, decimal errorPPM)
        {
            decimal errorHz = originalHz * (errorPPM/1000000);
            return originalHz + errorHz;
        }

        public FreqPlanComponents FindDividers(long finHz, long[] foutsHz, bool useCrystalInput, bool skipPLL)
        {
            RationalFraction[] foutsFrac = new RationalFraction[foutsHz.Length];
            for (int i = 0; i < foutsHz.Length; i++)
            {
                foutsFrac[i] = new RationalFraction(foutsHz[i]);
            }

            return FindDividers(new RationalFraction(finHz), foutsFrac, useCrystalInput, skipPLL);
        }

        public FreqPlanComponents FindDividers(RationalFraction finHz, RationalFraction[] foutsHz, bool useCrystalInput, bool skipPLL)
        {
            // The prescaler is chosen from the input truncated to a whole number of Hz, while the
            // PFD input is divided exactly.
            byte p0 = FindP0((long)finHz.ConvertToDouble());
            RationalFraction pfdInput = new RationalFraction(finHz) / new RationalFraction((long)p0);
            return FindDividers(finHz, foutsHz, pfdInput, p0, useCrystalInput, skipPLL);
        }

        public FreqPlanComponents FindDividers(RationalFraction finHz, RationalFraction[] fouts, RationalFraction pfdInput, byte P0, bool useCrystalInput, bool skipPLL)
        {
            FreqPlanComponents fpc = new FreqPlanComponents(finHz, pfdInput, new RationalFraction(FIXED_FVCO_HZ), P0);
            OutputClockComponents occ = null ;
            RationalFraction tempDivRatio = null;
            byte divider = 1;
            for (int i = 0; i < fouts.Length; i++)
            {
                // With skipPLL set, an output equal to the input is routed straight from the
                // crystal (XO) or the feedback pin (FDBK) instead of through a divider.
                if (skipPLL == true && fouts[i] == finHz)
                {
                    if (useCrystalInput == true)
                    {
                        occ = new OutputClockComponents(fouts[i], OutputClockComponents.ODInputModeType.XO);
                    }
                    else
                    {
                        occ = new OutputClockComponents(fouts[i], OutputClockComponents.ODInputModeType.FDBK);
                    }
                }
                else
                {
                    divider = FrequencyPlanPLLScan.GetDivider(fouts[i]);
                    // Ratio = VCO / (output × pre-divider). For example, a 100 MHz output with
                    // pre-divider 1 gives 2.2e9/1e8 = 22.
                    tempDivRatio = fpc.fvcoFrac / (fouts[i] * new RationalFraction((long)divider) );
                    occ = new OutputClockComponents(fouts[i], OutputClockComponents.ODInputModeType.IDn, divider, tempDivRatio);
                }

                fpc.SetOutputChannel((byte)i, occ);
            }

            if (useCrystalInput == true)
            {
                fpc.muxOutRef = MuxOutType.XoClk;
                fpc.inputModeClkin = InputModeType.Crystal;
                fpc.muxOutFb = MuxOutType.NoClk;
                fpc.inputModeFdbk = InputModeType.OFF;      // use NA_P0 as divider for FB
            }
            else
            {
                // Without a crystal, the prescaler moves to P1 and P0 becomes 1. The input
                // frequency then moves from finFrac to fdbkFrac, and finFrac is zeroed, so the
                // reference enters through the feedback path.
                fpc.dividerP1 = P0;
                fpc.dividerP0 = 1;
                if (fpc.dividerP1 > 1)
                    fpc.muxOutRef = MuxOutType.DivFbClk;
                else
                    fpc.muxOutRef = MuxOutType.FbClk;
                fpc.inputModeClkin = InputModeType.OFF;
                fpc.inputModeFdbk = InputModeType.CMOS_SSTL_HSTL;  // assume that the CLKIN cable is used for FB
                fpc.fdbkFrac = fpc.finFrac;
                fpc.finFrac = new RationalFraction(0);
                fpc.muxOutFb = MuxOutType.NoClk;
            }

            // error checking is maunally performed by the caller of this method

            return fpc;
        }

        public FreqPlanComponents FindDividers(long finHz, long[] fouts, byte bestChannel)
        {
            RationalFraction[] foutFracs = new RationalFraction[fouts.Length];
            for (int i = 0; i < fouts.Length; i++)
            {
                foutFracs[i] = new RationalFraction(fouts[i]);
            }

            return FindDividers(finHz, foutFracs, bestChannel);
        }

        public FreqPlanComponents FindDividers(long finHz, RationalFraction [] fouts, byte bestChannel)
        {
            byte p0 = FindP0(finHz);
            RationalFraction pfdInput = new RationalFraction(finHz) / new RationalFraction((long)p0);
            return FindDividers( finHz, fouts, pfdInput, p0, bestChannel);
        }

        /// <summary>
        /// Returns the smallest prescaler that brings the input down to 40 MHz or less, using
        /// integer division. For example, 100 MHz gives 100/2 = 50 and then 100/4 = 25, so 4.
        /// Inputs of 40 MHz or less give 1. Inputs above 32×40 MHz find no fit and also give 1.
        /// </summary>
        private byte FindP0(long finHz)
        {
            // find P0
            long temp = 0;
            byte p0 = 1;
            if (finHz > 40000000)  // greater than 40 MHz
            {
                for (int i = 0; i < P0.Length; i++)
                {
                    temp = finHz / (long)P0[i];
                    if (temp <= 40000000)
                    {
                        p0 = P0[i];
                        break;
                    }
                }
            }
            return p0;
        }

        /// <summary>
        /// Needs at most four outputs and a best channel of 3 or less that is also below the output
        /// count. Any other input throws ArgumentOutOfRangeException.
        /// </summary>
        public FreqPlanComponents FindDividers(long finHz, RationalFraction [] fouts, RationalFraction pfdInput, byte P0, byte bestChannel)
        {
            if (fouts.Length > 4)
                throw new ArgumentOutOfRangeException("fouts", "There cannot be more than " + 4 + " output clock frequencies.");
            if (bestChannel > 3)
                throw new ArgumentOutOfRangeException("bestChannel", "The best frequency channel cannot be more than " + 3);
            if (bestChannel >= fouts.Length)
                throw new ArgumentOutOfRangeException("output clock count and best channel number", "The best performing channel number cannot be larger than the output clock count.");

            // loop thru the dividers and choose the first fvco that is within the limits
            RationalFraction fvcoFrac = new RationalFraction(0);
            bool foundFvco = false;
            RationalFraction bestDivider = null;
            RationalFraction testFvcoFrac = null;
            RationalFraction bestFoutFrac = fouts[bestChannel];

            RationalFraction minFvcoLimit = new RationalFraction(Common.MINIMUM_FVCO_HZ);
            RationalFraction maxFvcoLimit = new RationalFraction(Common.MAXIMUM_FVCO_HZ);

            // Scans even multipliers from 1024 down to 4 and keeps the first, and so largest, one
            // that puts the best output's multiple inside the VCO limits. For example, a 100 MHz
            // best output with multiplier 24 tests 2.4 GHz.
            for (int i = 1024; i >= 4; i = i - 2)
            {
                fvcoFrac = bestFoutFrac * new RationalFraction((long)i);
                if (fvcoFrac >= minFvcoLimit && fvcoFrac <= maxFvcoLimit)
                {
                    bestDivider = new RationalFraction((long)i);
                    foundFvco = true;
                    break;
                }
            }

            if (foundFvco == false)
            {
                // When no multiplier fits, a default-constructed plan is returned instead of
                // throwing, so the caller must detect it.
                return new FreqPlanComponents();
            }

            FreqPlanComponents fpc = new FreqPlanComponents(new RationalFraction(finHz), pfdInput, fvcoFrac, P0 );
            fpc.usePLL = true;

            fpc.SetOutputChannel(bestChannel, new OutputClockComponents(fouts[bestChannel], OutputClockComponents.ODInputModeType.IDn, bestDivider));
            fpc.channelsUsedCount = 1;

            for (int i = 0; i < fouts.Length; i++)
            {
                if (i != bestChannel)
                {
                    testFvcoFrac = fpc.fvcoFrac / fouts[i];
                    fpc.SetOutputChannel((byte)i, new OutputClockComponents(fouts[i], OutputClockComponents.ODInputModeType.IDn, testFvcoFrac) );
                    fpc.channelsUsedCount++;
                }
            }

            // calculate the ratios
            for (int i = 0; i < fouts.Length; i++)
            {
                // Stores each output's ratio to the input. finFrac here is finHz as given.
                fpc.outClks[i].ratioWithFin = fpc.outClks[i].freqFrac / fpc.finFrac;
            }

            return fpc;
        }

        /// <summary>
        /// Uses the caller's VCO as is, with no limit check. Every output's ratio is the VCO
        /// divided by that output.
        /// </summary>
        public FreqPlanComponents FindDividers(long finHz, RationalFraction [] fouts, RationalFraction fvcoHz)
        {
            RationalFraction testFvcoFrac = null;
            byte p0 = FindP0(finHz);
            RationalFraction pfdInput = new RationalFraction(finHz) / new RationalFraction((long)p0);
            FreqPlanComponents fpc = new FreqPlanComponents(new RationalFraction(finHz), pfdInput, fvcoHz, p0 );
            fpc.usePLL = true;

            for (int i = 0; i < fouts.Length; i++)
            {
                testFvcoFrac = fpc.fvcoFrac / fouts[i];
                fpc.SetOutputChannel((byte)i, new OutputClockComponents(fouts[i], OutputClockComponents.ODInputModeType.IDn, testFvcoFrac));
                fpc.channelsUsedCount++;
            }

            return fpc;
        }
    }
}
