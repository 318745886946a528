/*
 * Lists every PLL plan that fits one input and up to four outputs, with the VCO set from a chosen
 * best channel. GetDivider gives each output a pre-divider. The best channel's output times its
 * pre-divider times each even integer from 1024 down to 4 is a candidate VCO, kept if it lies
 * within the Common limits. A candidate becomes a solution only if every other output's VCO ratio
 * is 4, 6, or 8 and above. If none qualifies and SWITCH_BEST_CHANNEL_IF_NECESSARY is set, the
 * search reruns with the highest output as the best channel. Solutions are returned sorted by a
 * FreqPlanComponents comparer.
 */
using System;
using System.Collections;

namespace FrequencyPlanner
{
    /// <summary>
    /// This is a class to find all solutions for a given input requench set and and a set of output
    /// frequencies having resolution of Hz.
    /// </summary>
    public class FrequencyPlanPLLScan
    {
        static readonly byte[] P0 = new byte[] { 2, 4, 8, 16, 32 };
        /// <summary>
        /// Public, static and mutable, so assigning it changes whether every later search retries
        /// with another channel.
        /// </summary>
        static public bool SWITCH_BEST_CHANNEL_IF_NECESSARY = true;

        /// <summary>
        /// Find all possible dividers for the given set of input and output frequencies. 
        /// 
        /// Base FVCO on the best performing channel.
        /// 
        /// </summary>
        public ArrayList FindAllSolutions(double finHz, double[] fouts, byte bestChannel)
        {
            RationalFraction[] foutsFrac = new RationalFraction[fouts.Length];
            for (byte i = 0; i < fouts.Length; i++)
            {
                foutsFrac[i] = new RationalFraction(fouts[i]);
            }

            return FindAllSolutions(new RationalFraction(finHz), foutsFrac, bestChannel);
        }

        /// Find all possible dividers for the given set of input and output frequencies. 
        /// 
        /// Base FVCO on the best performing channel.
        /// 
        public ArrayList FindAllSolutions(RationalFraction finHz, RationalFraction[] fouts, byte bestChannel)
        {
            // Rejects a zero input before any division by it.
            if (finHz == new RationalFraction(0))
            {
                throw new ArgumentOutOfRangeException("input frequency", "The input frequency cannot be zero.");
            }

            byte p0 = FindP0(finHz);
            RationalFraction pfdInput = finHz / new RationalFraction((long)p0);
            return FindAllSolutions(finHz, fouts, pfdInput, p0, bestChannel);
        }

        /// <summary>
        /// Same rule as the prescaler search in FrequencyPlanPLL, applied to the exact fraction, so
        /// non-integer inputs are not truncated. For example, 100 MHz gives 4 and a 25 MHz PFD
        /// input.
        /// </summary>
        private byte FindP0(RationalFraction finHz)
        {
            RationalFraction tempFin = null;
            byte p0 = 1;

            RationalFraction maxLimit = new RationalFraction(40000000);

            if( finHz > maxLimit )
            {
                for (int i = 0; i < P0.Length; i++)
                {
                    tempFin = finHz / new RationalFraction((long)P0[i]);
                    if (tempFin <= maxLimit )
                    {
                        p0 = P0[i];
                        break;
                    }
                }
            }

            return p0;

        }

        /// <summary>
        /// Find all possible dividers for the given set of input and output frequencies. 
        /// 
        /// This method takes the input frequency (finHz) divider (P0) and the PFD input
        /// frequency (pfdInput) as the inputs.
        /// 
        /// Base FVCO on the best performing channel.
        /// 
        /// </summary>
        public ArrayList FindAllSolutions(RationalFraction finHz, RationalFraction[] fouts, 
            RationalFraction pfdInput, byte P0, byte bestChannel)
        {
            if (fouts.Length > 4)
                throw new ArgumentOutOfRangeException("fouts", "There cannot be more than " + 4 + " output clock frequencies.");
            if (bestChannel > 3)
                throw new ArgumentOutOfRangeException("best channel", "The best frequency channel cannot be more than " + 3);
            if (bestChannel >= fouts.Length)
                throw new ArgumentOutOfRangeException("output clock count and best channel number", "The best performing channel number cannot be larger than the output clock count.");

            ArrayList allDividers = FindAllSolutionsHelper(finHz, fouts, pfdInput, P0, bestChannel);
            // The retry may pick the channel that already failed, when it is already the highest
            // output, and then it repeats the same search.
            if (SWITCH_BEST_CHANNEL_IF_NECESSARY == true && allDividers.Count == 0)
            {
                byte maximumFout = FindMaximumOutputFreq(fouts);
                return FindAllSolutionsHelper(finHz, fouts, pfdInput, P0, maximumFout);
            }
            else
                return allDividers;
        }

        /// <summary>
        /// Sorts a copy so the caller's array keeps its order. The highest value is then looked up
        /// in the original array to return its channel index.
        /// </summary>
        private byte FindMaximumOutputFreq(RationalFraction[] fouts)
        {
            RationalFraction[] fin = new RationalFraction[fouts.Length];
            Array.Copy(fouts, 0, fin, 0, fouts.Length);
            Array.Sort(fin, 0, fin.Length, RationalFraction.AscendingSorter);
            int maxIndex = Array.IndexOf<RationalFraction>(fouts, fin[fin.Length - 1], 0, fouts.Length);
            if (maxIndex < 0)
                throw new IndexOutOfRangeException("The expected highest output frequency does not exist in the frequency set.");

            return (byte)maxIndex;
        }

        private ArrayList FindAllSolutionsHelper(RationalFraction finHz, RationalFraction[] fouts, 
            RationalFraction pfdInput, byte P0, byte bestChannel)
        {
            ArrayList dividers = new ArrayList();
            int i;
            for (i = 0; i < fouts.Length; i++)
            {
                // Pre-dividers are stored boxed as bytes. The later (byte) unboxing casts depend
                // on GetDivider returning byte.
                dividers.Add(GetDivider(fouts[i]));
            }

            RationalFraction fvcoFrac = new RationalFraction(0);
            RationalFraction testDivider = null;        // either one of N0/N1 or N0/N2
            RationalFraction testFvcoFrac = null;
            RationalFraction tempDivRatio = null;

            ArrayList allPossibleNf1s = new ArrayList();
            ArrayList allSolutions = new ArrayList();
            bool allGood;
            RationalFraction minFvcoLimit = new RationalFraction(Common.MINIMUM_FVCO_HZ);
            RationalFraction maxFvcoLimit = new RationalFraction(Common.MAXIMUM_FVCO_HZ);

            // The best output times its pre-divider. Each candidate VCO is this value times an
            // even multiplier.
            tempDivRatio = fouts[bestChannel] * new RationalFraction((long)(byte)dividers[bestChannel]);

            // Every fitting multiplier is kept, not just the first. They are added in descending
            // order, so solutions are recorded from highest to lowest VCO before sorting.
            for (i = 1024; i >= 4; i = i - 2)
            {
                fvcoFrac = tempDivRatio * new RationalFraction((long)i);
                if (fvcoFrac >= minFvcoLimit  && fvcoFrac <= maxFvcoLimit )
                {
                    allPossibleNf1s.Add(new RationalFraction((long)i) );
                }
            }

            if (allPossibleNf1s.Count == 0)
            {
                return allSolutions;
            }

            for (i = 0; i < allPossibleNf1s.Count; i++)
            {
                allGood = true;

                testDivider = (RationalFraction)allPossibleNf1s[i];

                fvcoFrac = tempDivRatio * testDivider;
                FreqPlanComponents fpc = new FreqPlanComponents(finHz, pfdInput, fvcoFrac, P0);
                fpc.usePLL = true;

                fpc.SetOutputChannel(bestChannel, new OutputClockComponents(fouts[bestChannel], OutputClockComponents.ODInputModeType.IDn, (byte)dividers[bestChannel], testDivider));
                fpc.channelsUsedCount = 1;
                fpc.bestChannel = bestChannel;

                for (int j = 0; j < fouts.Length; j++)
                {
                    if (j != bestChannel)
                    {
                        // the ratio must be 4, 6 or at least 8
                        testFvcoFrac = fpc.fvcoFrac / (fouts[j] * new RationalFraction((long)(byte)dividers[j]));
                        // Example with a 2.4 GHz VCO and pre-divider 1: a 400 MHz output gives 6
                        // and is accepted, 480 MHz gives 5 and is rejected, and 300 MHz gives 8
                        // and is accepted. A non-integer ratio such as 8.5 also passes, while 7.5
                        // fails.
                        if (testFvcoFrac < new RationalFraction(8) && testFvcoFrac != new RationalFraction(4) && testFvcoFrac != new RationalFraction(6))
                        {
                            // The partly filled plan is dropped and the next multiplier is tried.
                            allGood = false;
                            break;
                        }
                        fpc.SetOutputChannel((byte)j, new OutputClockComponents(fouts[j], OutputClockComponents.ODInputModeType.IDn, (byte)dividers[j], testFvcoFrac) );
                        fpc.channelsUsedCount++;
                    }
                }

                if (allGood == true)
                {
                    // calculate the ratios
                    for (int j = 0; j < fouts.Length; j++)
                    {
                        fpc.outClks[j].ratioWithFin = fpc.outClks[j].freqFrac/fpc.finFrac;
                    }

                    allSolutions.Add(fpc);
                    ((FreqPlanComponents)allSolutions[allSolutions.Count-1]).order = allSolutions.Count-1;
                }
            }

            // The sort works on a copy of the list of solutions.
            ArrayList sorted = new ArrayList(allSolutions);

            // sort the list here so that the closest solutions will be at the top of the list
            sorted.Sort(0, sorted.Count, FreqPlanComponents.DividerCountAndAbsFvcoTo2G5AscendingSorter);

            return sorted;
        }

        /// <summary>
        /// Outputs of 5 MHz or more get pre-divider 1. Lower outputs get the smallest of 2 to 32
        /// that brings output × divider to 5 MHz or more. For example, 1 MHz gives 2, then 4, then
        /// 8 MHz, so 8. Anything below 5 MHz/32 = 156.25 kHz throws.
        /// </summary>
        public static byte GetDivider(RationalFraction outputFrequency)
        {
            RationalFraction maxLimit = new RationalFraction(5000000);

            if (outputFrequency < maxLimit)
            {
                RationalFraction tempValue = null;
                RationalFraction tempfVco = null;
                for (int i = 0; i < P0.Length; i++)
                {
                    tempValue = new RationalFraction((long)P0[i]);
                    tempfVco = outputFrequency * tempValue;
                    if (tempfVco >= maxLimit)
                    {
                        return P0[i];
                    }
                }

                throw new ArgumentOutOfRangeException("output frequency", "The output frequency is out of range. attempted output frequency = " + outputFrequency.ToString());
            }
            else
                return 1;       // default output frequency
        }
    }
}
