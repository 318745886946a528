/*
 * Opens an Si5351 DUT with no arguments and exercises its setting and register interface. One
 * setting from each group is written, read back, and checked byte by byte at the addresses it
 * covers. A solved 25 MHz plan is then applied through Si5351DUTHelper and compared with
 * multisynth bytes recomputed by MultisynthBytes.
 */
using System;
using FrequencyPlanner;
using Si5351;
using Xunit;

namespace LibrariesTests
{
    public class Si5351DataTests
    {
        private static Si5351DUT OpenOffline()
        {
            var dut = new Si5351DUT();
            dut.Open();
            return dut;
        }

        [Fact]
        public void Settings_OfEachGroup_WriteTheirRegisterBytes_AndReadBack()
        {
            Si5351DUT dut = OpenOffline();
            // setting, value, then (address, byte expected there) pairs, one setting per group.
            object[][] cases =
            {
                new object[] { "xo_reflos_mask", 1L, 2, 0x08 },
                new object[] { "fdiv_ratio", 3L, 15, 0xC0 },
                new object[] { "ch3_pdn", 1L, 19, 0x80 },
                new object[] { "drv5_state", 2L, 25, 0x08 },
                new object[] { "fba_r", 0xABCDEL, 33, 0xDE, 32, 0xBC, 31, 0x0A },
                new object[] { "id0_int", 0x2ABCDL, 46, 0xCD, 45, 0xAB, 44, 0x02 },
                new object[] { "id7_msdiv", 200L, 91, 200 },
                new object[] { "id1b_n", 0xFFFFFL, 102, 0xFF, 101, 0xFF, 106, 0xF0 },
                new object[] { "ssc_en", 1L, 149, 0x80 },
                new object[] { "fbb2_r", 3164L, 162, 0x5C, 163, 0x0C, 164, 0x00 },
                new object[] { "u2_offset", 0xF0L, 167, 0xF0 },
                new object[] { "softb_reset", 1L, 177, 0x80 },
                new object[] { "xo_cl", 2L, 183, 0x80 },
                new object[] { "fdiv_fanout_en", 1L, 187, 0x80 },
            };
            foreach (object[] c in cases)
            {
                string name = (string)c[0];
                dut.WriteSetting(name, (long)c[1]);
                Assert.Equal((long)c[1], dut.ReadSetting(name));
                // From index 2, the pairs are address and expected byte, and a wide field spreads
                // across registers; for example, fba_r 0xABCDE puts 0xDE at 33, 0xBC at 32 and
                // 0x0A at 31, and id1b_n 0xFFFFF leaves 0xF0 in the upper nibble at 106.
                for (int i = 2; i < c.Length; i += 2)
                    Assert.True((int)c[i + 1] == dut.ReadRegister((int)c[i]), name + " at register " + c[i]);
            }

            // The NVM store setting must also read back what was written.
            dut.WriteSetting(BitField51.REG_STORE_NVM_TO_FLASH, 1);
            Assert.Equal(1L, dut.ReadSetting(BitField51.REG_STORE_NVM_TO_FLASH));
            // numberOfBits bounds the value: 18 bits for MS0_P1.
            Assert.ThrowsAny<Exception>(() => dut.WriteSetting("id0_int", 1L << 18));
        }

        // AN619: a + b/c gives P1 = 128a + floor(128b/c) - 512, P2 = 128b - c*floor(128b/c), P3 = c,
        // laid out over 8 registers as P3[15:8], P3[7:0], P1[17:16], P1[15:8], P1[7:0],
        // P3[19:16]|P2[19:16], P2[15:8], P2[7:0].
        private static byte[] MultisynthBytes(RationalFraction v)
        {
            // Division of non-negative longs truncates, which gives the floor; for example, 10 +
            // 1/3 gives f = 42, P1 = 1280 + 42 - 512 = 810, P2 = 128 - 126 = 2 and P3 = 3.
            long a = (long)v.w, b = (long)v.n, c = (long)v.d;
            long f = 128 * b / c, p1 = 128 * a + f - 512, p2 = 128 * b - c * f;
            // The sixth byte takes P3 bits 19:16 into its upper nibble through (c >> 12) & 0xF0
            // and P2 bits 19:16 into its lower nibble; each byte cast keeps only the low 8 bits of
            // its shift.
            return new[] { (byte)(c >> 8), (byte)c, (byte)(p1 >> 16), (byte)(p1 >> 8), (byte)p1,
                (byte)(((c >> 12) & 0xF0) | (p2 >> 16)), (byte)(p2 >> 8), (byte)p2 };
        }

        private static void AssertBlock(Si5351DUT dut, int first, byte[] expected)
        {
            // Compares consecutive registers from first on, and the message names the register
            // that fails.
            for (int i = 0; i < expected.Length; i++)
                Assert.True(expected[i] == dut.ReadRegister(first + i), "register " + (first + i));
        }

        [Fact]
        public void ApplyConfiguration_Si5351A_25MHzPlan_FillsAN619Registers()
        {
            var outputs = new Si5350OutputClockList();
            outputs.AddChannel(new Si5350OutputClock(true, 0, new RationalFraction(100e6), Si5350OutputClock.PllLocation.Either, true));
            outputs.AddChannel(new Si5350OutputClock(true, 1, new RationalFraction(148.5e6), Si5350OutputClock.PllLocation.Either, true));
            // Unlike the two-input call, this one plans both outputs from the 25 MHz input alone.
            var finder = new Si5350FindDividers(true, new RationalFraction(25000000.0), outputs, false);
            finder.GetAnswer();
            // As 004 builds it: one driver per solved channel, enabled.
            var blocks = new Si5350Blocks { planA = finder.device.planA, planB = finder.device.planB, drivers = new Si5350OutputDriverList() };
            Si5350OutputClockList clocks = blocks.GetCombinedClockList();
            for (byte i = 0; i < clocks.Count; i++)
                blocks.drivers.AddChannel(new Si5350OutputDriver(clocks.GetChannel(i).channelNumber) { powerDown = false });

            Si5351DUT dut = OpenOffline();
            new Si5351DUTHelper(dut).ApplyConfiguration(new Si535xDef(ChipTypeOption.Si5351A_I2C_QFN), blocks);

            Si5350OutputClock clk0 = clocks.GetChannelByNumber(0);
            // Because R is 1, the MS0 block can be checked against the divider alone.
            Assert.Equal(1, clk0.rDivider);
            // Registers 42 to 49 hold channel 0's divider.
            AssertBlock(dut, 42, MultisynthBytes(clk0.divider));
            // Integer mode (0x40) is expected only for a whole, even divider.
            bool integer = clk0.divider.IsWholeNumber() && clk0.divider.w % 2 == 0;
            // 0x20 is expected only when channel 0 sits on PLL B, and 0x0C and 0x03 are expected
            // whatever the plan.
            int ctrl0 = (integer ? 0x40 : 0) | (clk0.pllSource == Si5350OutputClock.PllLocation.PLLB ? 0x20 : 0) | 0x0C | 0x03;
            Assert.Equal(ctrl0, dut.ReadRegister(16));
            // Registers 26 to 33 hold PLL A's feedback divider in the same eight-byte packing.
            AssertBlock(dut, 26, MultisynthBytes(blocks.planA.fbDivider));
            // Generator mode on the crystal: its loss of signal stays unmasked, CLKIN's is masked.
            Assert.Equal(0L, dut.ReadSetting(BitField51.xo_reflos_mask));
            Assert.Equal(1L, dut.ReadSetting(BitField51.cmos_reflos_mask));
        }
    }
}
