using FrequencyPlanner;
using Xunit;

namespace LibrariesTests
{
    public class FrequencyPlannerTests
    {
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
        public void FindDividers_Si5351A_25MHzXtal_PlansBothOutputs()
        {
            var finder = new Si5350FindDividers(true, new RationalFraction(25000000.0), Outputs(100e6, 33.333e6), false);
            finder.GetAnswer();

            Assert.True(finder.device.planA != null || finder.device.planB != null);
            Si5350OutputClockList clocks = finder.device.GetCombinedClockList();
            Assert.Equal(2, clocks.Count);
            foreach (Si5350FreqPlan plan in new[] { finder.device.planA, finder.device.planB })
            {
                if (plan == null) continue;
                double fvco = plan.fvco.ConvertToDouble();
                Assert.InRange(fvco, 600e6, 900e6);
                Assert.Equal(fvco, 25e6 / plan.fdiv * plan.fbDivider.ConvertToDouble(), 0);
                for (byte i = 0; i < plan.clocks.Count; i++)
                {
                    Si5350OutputClock clk = plan.clocks.GetChannel(i);
                    double fout = fvco / clk.divider.ConvertToDouble() / clk.rDivider;
                    Assert.Equal(clk.fout.ConvertToDouble(), fout, 0);
                }
            }
        }
    }
}
