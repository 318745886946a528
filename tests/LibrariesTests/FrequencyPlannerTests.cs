/*
 * Runs the Si5350-family planner and the fraction classes it uses on small cases and checks each
 * result by recomputing it: the VCO and output frequencies of both plans, whether a cloned plan
 * stays apart from its source, and a per-object fraction limit against the shared static one.
 */
using FrequencyPlanner;
using Xunit;

namespace LibrariesTests
{
    public class FrequencyPlannerTests
    {
        /// <summary>
        /// Channels are numbered from 0 in argument order, and each may go on either PLL, so the
        /// finder chooses the split.
        /// </summary>
        private static Si5350OutputClockList Outputs(params double[] foutsHz)
        {
            var list = new Si5350OutputClockList();
            for (int i = 0; i < foutsHz.Length; i++)
            {
                list.AddChannel(new Si5350OutputClock(true, i, new RationalFraction(foutsHz[i]),
                    Si5350OutputClock.PllLocation.Either, true));
            }
            return list;
        }

        [Fact]
        public void FindDividers_Si5351C_XtalAndClkin_EachPllPlannedOnItsOwnInput()
        {
            // As ctlGeneratorPll calls it: PLL A on the 25 MHz crystal, PLL B on the 40 MHz CLKIN.
            var finder = new Si5350FindDividers(true, new RationalFraction(25000000.0), new RationalFraction(40000000.0),
                Outputs(125e6, 33.333e6, 10e6), false);
            finder.GetAnswer();

            Assert.Equal(3, finder.device.GetCombinedClockList().Count);
            foreach (Si5350FreqPlan plan in new[] { finder.device.planA, finder.device.planB })
            {
                double fvco = plan.fvco.ConvertToDouble();
                // Precision 0 rounds both sides to whole hertz; for example, 25 MHz with fdiv 1
                // and feedback 36 must give 900 MHz.
                Assert.Equal(fvco, plan.fin.ConvertToDouble() / plan.fdiv * plan.fbDivider.ConvertToDouble(), 0);
                for (byte i = 0; i < plan.clocks.Count; i++)
                {
                    Si5350OutputClock clk = plan.clocks.GetChannel(i);
                    // Each output is recomputed as fvco divided by its multisynth divider and then
                    // by its R divider.
                    double fout = fvco / clk.divider.ConvertToDouble() / clk.rDivider;
                    Assert.Equal(clk.fout.ConvertToDouble(), fout, 0);
                }
            }
        }

        [Fact]
        public void FreqPlanComponents_Clone_ChangingTheClonesOutputLeavesTheOriginal()
        {
            var plan = new FreqPlanComponents(new RationalFraction(25000000L), new RationalFraction(25000000L),
                new RationalFraction(2500000000L), 1);
            var clone = (FreqPlanComponents)plan.Clone();
            // If the clone shared its channel objects, this write would also reach the original,
            // whose divider is 1.
            clone.GetOutputChannel(0).dividerOD = 4;
            Assert.Equal(1, plan.GetOutputChannel(0).dividerOD);
        }

        [Fact]
        public void MultiSynthTruncation_SmallerLimitOnOneObject_LeavesTheSharedLimit()
        {
            // 10 1/2000003: its denominator is over the Si5350 limit and under the Si5338 one.
            var divider = new RationalFraction { w = 10, n = 1, d = 2000003 };
            // FRACTION_MAX is static, so it is set first; the object built without a limit is
            // expected to use it.
            MultiSynthTruncation.FRACTION_MAX = MultiSynthTruncation.SI5338_MAX;
            Assert.True(new MultiSynthTruncation(MultiSynthTruncation.SI5350_MAX, divider).IsTruncationNeeded());
            Assert.False(new MultiSynthTruncation(divider).IsTruncationNeeded());
        }
    }
}
