using System;
using FlexClock;
using FlexClockEVB;
using MCUInterfaceExpanded;
using Xunit;

namespace LibrariesTests
{
    /// <summary>
    /// Runs through the stand-in board (stubs/SiUSBXp). Every test class that uses the board joins
    /// the collection "EVB", so they run one after another.
    /// </summary>
    [Collection("EVB")]
    public class EvbTests
    {
        [Fact]
        public void Board_IsListedIdentifiedKeepsRegistersAndMeasuresTheSupplySet()
        {
            const string sn = "EVBTEST01";
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_BOARDS", "1");
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_SERIALS", sn);
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", "4");
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_FW", "2.10");
            foreach (string name in new[] { "I2C", "VDD", "LOAD_MA", "PRELOAD" })
                Environment.SetEnvironmentVariable("SIUSBXP_SIM_" + name, null);

            Assert.Equal(new[] { sn }, F32xMCUCommunication.GetConnectedUSBXpressControllers());
            Assert.Equal(EVBType.Customer, Identifier.QueryEVBType(sn));
            Assert.Equal(2.1.ToString(), Identifier.QueryMCUVersion(sn));

            var dut = new FlexClockLowLevel();
            dut.Open(sn, Identifier.FLEX_CLOCK_DEFAULT_I2C_ADDRESS);
            dut.SetAddress(0x21);
            dut.Write(0x5A);
            dut.SetAddress(0x22);
            dut.Write(0xA5);
            dut.Close();
            dut.Open(sn, Identifier.FLEX_CLOCK_DEFAULT_I2C_ADDRESS);
            dut.SetAddress(0x21);
            Assert.Equal(0x5A, dut.Read());
            dut.SetAddress(0x22);
            Assert.Equal(0xA5, dut.Read());
            dut.Close();

            var evb = new Si5338CustEvb();
            evb.Open(sn, true);
            evb.SetSupply(Si5338CustEvb.PowerSupply.VDD, 2.5);
            Assert.InRange(evb.MeasureVoltage(Si5338CustEvb.MeasVoltSignal.VDD), 2.49, 2.51);

            Assert.Throws<CommunicationException>(() => Identifier.QueryEVBType("NOTATTACHED"));
        }
    }
}
