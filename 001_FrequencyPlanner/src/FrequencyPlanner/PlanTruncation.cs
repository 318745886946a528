/*
 * Checks whether frequency plans have multisynth dividers whose numerator or denominator exceeds
 * the register limit, and builds truncated copies when they do. Each check wraps a divider in a
 * MultiSynthTruncation, which compares n and d with its maximum and, when asked, halves both until
 * they fit. The FreqPlanComponents overloads apply the shared FRACTION_MAX limit to the feedback
 * divider and to each powered-on output. The Si5350FreqPlan overloads apply SI5350_MAX, or
 * SI5350_MAX_NVM for NVM, to each enabled channel. Each Run returns a new plan only if something
 * was truncated and null otherwise.
 */
using System;
using FlexClock;

namespace FrequencyPlanner
{
    public class PlanTruncation
    {
        /// Method: IsTruncationNeeded(FreqPlanComponents desired)
        /// <summary>
        /// This method determines if truncation is needed to satisfy the capabilities 
        /// of the multisynth and clock generator.
        /// </summary>
        /// <param name="desired">The plan to check</param>
        /// <returns>True if the plan needs truncation, false if not</returns>
        public static Boolean IsTruncationNeeded(FreqPlanComponents desired)
        {
            // Local variables ------------------------------
            MultiSynthTruncation mt = new MultiSynthTruncation(desired.dividerFBID);

            // Code ------------------------------------------
            if (mt.IsTruncationNeeded())
            {
                return true;
            }

            // Only powered-on outputs are checked, and the first divider over the limit ends the
            // search, so the result says nothing about how many dividers need truncation.
            for (Byte index = 0; index < desired.outClks.Length; index++)
            {
                if (desired.outClks[index].isIDPoweredOn == true)
                {
                    mt = new MultiSynthTruncation(desired.GetOutputChannel(index).dividerID);
                    if (mt.IsTruncationNeeded())
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        public static Boolean IsTruncationNeeded(Boolean useNVM, Si5350FreqPlan desired)
        {
            // Without NVM the limit is SI5350_MAX (1048575); storing to NVM narrows it to
            // SI5350_MAX_NVM (65535).
            UInt64 maxNumber = MultiSynthTruncation.SI5350_MAX;

            if (useNVM)
            {
                maxNumber = MultiSynthTruncation.SI5350_MAX_NVM;
            }

            for (Byte index = 0; index < desired.clocks.Count; index++)
            {
                if (desired.clocks.GetChannel(index).isEnabled)
                {
                    MultiSynthTruncation mt = new MultiSynthTruncation(maxNumber, desired.clocks.GetChannel(index).divider);
                    if (mt.IsTruncationNeeded())
                    {
                        return true;
                    }
                }
            }
           
            return false;
        }

        public static FreqPlanComponents Run(FreqPlanComponents desired)
        {
            Boolean hasTruncationOccured = false;
            FreqPlanComponents truncatedPlan=null;

            // A plan that does not use the PLL returns null, the same value as a plan that needs
            // no truncation.
            if (desired.usePLL == false)
            {
                return null;
            }

            MultiSynthTruncation mt = new MultiSynthTruncation(desired.dividerFBID);
            if (mt.IsTruncationNeeded())
            {
                hasTruncationOccured = true;
                // With a truncated feedback divider, the plan is rebuilt from the input frequency,
                // the new divider and P0; otherwise the existing PFD and VCO frequencies are
                // passed through unchanged. Output frequencies below are computed from
                // truncatedPlan.fvcoFrac, so they follow whichever branch was taken.
                truncatedPlan = new FreqPlanComponents(desired.finFrac, mt.Truncate(), desired.dividerP0);
            }
            else
            {
                truncatedPlan = new FreqPlanComponents(desired.finFrac, desired.pfdInFrac, desired.fvcoFrac, desired.dividerP0);
            }
            
            // Handle the Output Clocks 
            for (Byte index = 0; index < desired.outClks.Length; index++)
            {
                if (desired.outClks[index].isIDPoweredOn == true)
                {
                    mt = new MultiSynthTruncation(desired.GetOutputChannel(index).dividerID);
                    if (mt.IsTruncationNeeded())
                    {
                        hasTruncationOccured = true;
                        RationalFraction newDivider = mt.Truncate();
                        // The output frequency is recomputed as the VCO frequency divided by
                        // (truncated ID divider times the OD divider value), going through double.
                        // Truncate halves n and d together until both fit; for example, with a
                        // limit of 65535, n = 100000 and d = 150000 become 50000/75000 and then
                        // 25000/37500.
                        RationalFraction newFreq = new RationalFraction(truncatedPlan.fvcoFrac.ConvertToDouble() / (newDivider * ((int)desired.GetOutputChannel(index).dividerOD)).ConvertToDouble());
                        truncatedPlan.SetOutputChannel(index, 
                                                        new OutputClockComponents(newFreq, 
                                                                                    desired.GetOutputChannel(index).odInputMode, 
                                                                                    desired.GetOutputChannel(index).dividerOD, 
                                                                                    newDivider));
                    }
                    else
                    {
                        truncatedPlan.SetOutputChannel(index, 
                                                        new OutputClockComponents(desired.GetOutputChannel(index).freqFrac, 
                                                                                    desired.GetOutputChannel(index).odInputMode,
                                                                                    desired.GetOutputChannel(index).dividerOD, 
                                                                                    desired.GetOutputChannel(index).dividerID));
                    }
                }
            }

            // If the plan was truncated, copy the remaining elements to the local plan and 
            // return the plan.
            if (hasTruncationOccured)
            {
                // The remaining plan settings are copied only here, since truncatedPlan is
                // returned only when truncation occurred.
                truncatedPlan.bestChannel = desired.bestChannel;
                truncatedPlan.channelsUsedCount = desired.channelsUsedCount;
                truncatedPlan.inputModeClkin = desired.inputModeClkin;
                truncatedPlan.inputModeFdbk = desired.inputModeFdbk;
                truncatedPlan.isPLLPoweredOn = desired.isPLLPoweredOn;
                truncatedPlan.muxOutFb = desired.muxOutFb;
                truncatedPlan.muxOutRef = desired.muxOutRef;
                truncatedPlan.order = desired.order;
                truncatedPlan.usePLL = desired.usePLL;
                truncatedPlan.useInternalFB = desired.useInternalFB;
                return truncatedPlan;
            }
            else
            {
                return null;
            }

        }

        public static Si5350FreqPlan Run(Boolean useNVM, Si5350FreqPlan desired)
        {
            Si5350OutputClock localClk = null;
            UInt64 maxNumber = MultiSynthTruncation.SI5350_MAX;

            if (useNVM)
            {
                maxNumber = MultiSynthTruncation.SI5350_MAX_NVM;
            }

            Boolean hasTruncationOccured = false;
            // The clone supplies the plan-level settings, and clearing its channels lets the loop
            // rebuild the list; disabled channels are not added back, so the returned plan holds
            // only enabled ones.
            Si5350FreqPlan truncatedPlan = (Si5350FreqPlan)desired.Clone();

            truncatedPlan.clocks.ClearChannels();

            for (Byte index = 0; index < desired.clocks.Count; index++)
            {
                if (desired.clocks.GetChannel(index).isEnabled)
                {
                    MultiSynthTruncation mt = new MultiSynthTruncation(maxNumber, desired.clocks.GetChannel(index).divider);
                    if (mt.IsTruncationNeeded())
                    {
                        hasTruncationOccured = true;
                        RationalFraction newDivider = mt.Truncate();
                        // The new output frequency is fvco / (truncated divider times R divider),
                        // and its error against the desired channel's frequency is stored in ppm;
                        // these changes go onto a clone of the desired channel.
                        RationalFraction newFreq = truncatedPlan.fvco / (newDivider * (int)desired.clocks.GetChannel(index).rDivider);
                        localClk = (Si5350OutputClock)desired.clocks.GetChannel(index).Clone();
                        localClk.divider = newDivider;
                        localClk.fout = newFreq;
                        localClk.error = CalculateErrorPPM(localClk.fout, desired.clocks.GetChannel(index).fout);
                        truncatedPlan.clocks.AddChannel(localClk);
                    }
                    else
                    {
                        truncatedPlan.clocks.AddChannel((Si5350OutputClock)desired.clocks.GetChannel(index).Clone());
                    }
                }
            }

            if (hasTruncationOccured)
            {
                return truncatedPlan;
            }
            else
            {
                return null;
            }
        }

        public static Decimal CalculateErrorPPM(RationalFraction actualFreq, RationalFraction desiredFreq)
        {
            // The branch always subtracts the smaller frequency from the larger, so the result is
            // an unsigned relative error in ppm; for example, desired 100 MHz and actual 100.0001
            // MHz give 0.0001 / 100 × 1,000,000 = 1 ppm.
            if (desiredFreq > actualFreq)
            {
                return ((desiredFreq - actualFreq) / desiredFreq).ConvertToDecimal() * 1000000m;
            }
            else
            {
                return ((actualFreq - desiredFreq) / desiredFreq).ConvertToDecimal() * 1000000m;
            }

        }

    }
}
