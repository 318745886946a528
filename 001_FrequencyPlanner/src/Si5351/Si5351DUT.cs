using System;
using System.Collections;
using System.Threading;
using System.Reflection;
using MCUInterfaceExpanded;
using FrequencyPlanner;
using FlexClock;
//------------------------------------------------------------------------------
// File: Si5351DUT.cs
// Contents: Si5351Demo Kit Exposed Method File.
// This file allows for higher level access to the Si5351 board through
// methods that abstract away the bit operations of the I2C protocol.
//------------------------------------------------------------------------------

namespace Si5351
{
    /// <summary>
    /// The Si5351 demo kit is the device under test for this solution.
    /// The overlaying GUI, for the most part, access the board through this 
    /// class file.
    /// </summary>
    public class Si5351DUT : DUTBase
    {
        /// <summary>
        /// External VDD is used for the VCXO functionality.
        /// </summary>
        public const double ACTUAL_VDD_FOR_VCXO = 3.3;

        /// <summary>
        /// Additional range added for the VCXO calculations.
        /// </summary>
        public const double ADDED_RANGE_FOR_VCXO = 1.03;

        /// <summary>
        /// Defines the maximum register address.
        /// </summary>
        public const byte MAX_REG_ADDR = 172;

        /// <summary>
        /// Defines the minimum register address.
        /// </summary>
        public const byte MIN_REG_ADDR = 15;

        /// <summary>
        /// Based on the number of FIX registers accessible, this array determines
        /// the registers that are not applicable to be written over NVM.
        /// </summary>
        static byte[] needFixRegs = { 8, // used for the ID register setting
                                    11,
                                    28, // used for the ID register setting
                                    31,
                                    36, // used for the ID register setting
                                    39,
                                    44, // used for the ID register setting
                                    47,
                                    52, // used for the ID register setting
                                    55,
                                    60, // used for the ID register setting
                                    63,
                                    68, // used for the ID register setting
                                    71,
                                    76, // used for the ID register setting
                                    79,
                                    84, // used for the ID register setting
                                    87,
                                    92 }; // used for the ID register setting

        /// <summary>
        /// Used for the spread spectrum spread direction.
        /// </summary>
        public enum SpreadDirection
        {
            /// <summary>
            /// Spread up from the fundamental.
            /// </summary>
            Up = 1,
            /// <summary>
            /// Spread center around the fundamental.
            /// </summary>
            Center = 2,
            /// <summary>
            /// No spread spectrum.
            /// </summary>
            Off = 0
        }
        /// <summary>
        /// Device under test constructor.  Uses the RigsterMap class in the MCUInterface solution.
        /// </summary>
        public Si5351DUT() : base(Assembly.GetAssembly(new FlexClockEVB.Identifier().GetType()).GetManifestResourceStream(
            "FlexClockEVB.si5350regmap.txt"),
            Assembly.GetAssembly(new FlexClockEVB.Identifier().GetType()).GetManifestResourceStream(
            "FlexClockEVB.Si5351RegMap.exml")
            )
        {
             // The register map text and the XML description are both loaded from resources
             // embedded in the FlexClockEVB assembly.
             _dut = new FlexClock.FlexClockLowLevel();
        }

        /// <summary>
        /// Device under test constructor.  Uses the RigsterMap class in the MCUInterface solution.
        /// </summary>
        public Si5351DUT(RegisterMap map)
            : base(map, Assembly.GetAssembly(new FlexClockEVB.Identifier().GetType()).GetManifestResourceStream(
            "FlexClockEVB.Si5351RegMap.exml")
            )
        {
            // The caller's map replaces the embedded text map; the XML still comes from the
            // embedded resource.
            _dut = new FlexClock.FlexClockLowLevel();
        }

        /// <summary>
        /// Open the connection with the device.  Uses a microcontroller
        /// expanded solution.
        /// </summary>
        public void Open()
        {
            // Opens with the board identifier constant as the serial number and slave address
            // 0x70.
            base.Open(false, "Si5351", FlexClockEVB.Identifier.EVB_IDENTIFIER, 0x70);
        }

        /// <summary>
        /// Open the connection with the device.  Uses a microcontroller
        /// expanded solution.  Boolean input parameter signals if already
        /// connected.
        /// </summary>
        /// <param name="connected">Boolean that signals if the USB adapter is already connected.</param>
        public void Open(bool connected, string serialNumber, byte i2cAddress)
        {
            base.Open(connected, "Si5351", serialNumber, (int)i2cAddress);
        }

        #region ReadModifyWrite
        /// <summary>
        /// Performs a read modify write on the addressed register using the passed in
        /// mask, performs the necessary bitwise operations and writes the new register
        /// byte.  Returns the written register.
        /// </summary>
        /// <param name="addr">Register address.</param>
        /// <param name="newData">New byte to be written after the bitwise operations have been
        /// performed.  This value is masked by the mask variable before the bitwise operations.</param>
        /// <param name="mask">Bit mask.  Only the bits set to 1 in this byte are changed.  *Both
        /// 1's and 0's affect the register write results.</param>
        /// <returns>The register byte that was written.</returns>
        public byte ReadModifyWrite(int addr, byte newData, byte mask)
        {
            // Example: register 0xAC, newData 0x53, mask 0x0F gives (0xAC & 0xF0) | (0x53 & 0x0F)
            // = 0xA3. Bits of newData outside the mask are ignored. Each call costs one read and
            // one write.
            byte oldData = ReadRegister(addr);
            byte invertMask = (byte)~mask;
            byte maskOldData = (byte)(oldData & invertMask);
            byte maskNewData = (byte)(newData & mask);
            byte readWriteByte = (byte)(maskOldData | maskNewData);
            WriteRegister(addr, readWriteByte);

            return readWriteByte;
        }
        #endregion

        /// <summary>
        /// Reads all registers quickly.
        /// </summary>
        public void FastReadAllRegisters()
        {
            // for speed use the low level
            FlexClockLowLevel dut = new FlexClock.FlexClockLowLevel();
            dut.Open(_serialNumber, _slaveAddress);

            // Reads every address from 0 to 255, including those outside
            // MIN_REG_ADDR..MAX_REG_ADDR, and stores each into this object through WriteRegister.
            for (int addr = 0; addr < 256; ++addr)
            {
                // read the location from the flex clock board
                dut.SetAddress(addr);
                // write the location to the silicon map
                WriteRegister(addr, dut.Read());
            }

            dut.Close();

        }/// <summary>
        /// Writes all registers quickly.
        /// </summary>
        public void FastWriteAllRegisters()
        {
        
            // open a class with a mapping that sets all bytes to zero
            // this forces all non-NVM registers to write as zero
            Si5351DUT siTemp = new Si5351DUT();
            // siTemp is a second instance with its own freshly loaded map that reuses the already
            // open adapter; the power-down below writes through siTemp, so this object's map is
            // left untouched by it.
            siTemp.Open(true, _serialNumber, (byte)_slaveAddress);

            // preset this chip to a difference state
            siTemp.PowerDownDrivers(true, true);

            // for speed use the low level
            FlexClockLowLevel dut = new FlexClockLowLevel();
            // A separate low-level connection on the same serial number and slave address carries
            // the bulk write. The drivers are already powered down at this point, which the
            // power-down routine describes as needed for some fields to take effect.
            dut.Open(_serialNumber, _slaveAddress);

            // write out the non-NVM space only
            for (byte addr = MIN_REG_ADDR; addr <= MAX_REG_ADDR; ++addr)
            {
                dut.SetAddress(addr);
                // Only addresses 15 through 172 go to the chip, and the byte sent is taken from
                // this object's map, not from the chip.
                dut.Write(ReadRegister(addr));
            }

            // flush the write buffers in the Si5351A
            dut.SetAddress(183);
            dut.Write(ReadRegister(183));

            dut.SetAddress(184);
            dut.Write(ReadRegister(184));

            dut.SetAddress(185);
            dut.Write(ReadRegister(185));

            // The low-level connection is closed before the field writes below go through siTemp.
            dut.Close();

            // These three fields are copied from this object's map onto the chip through siTemp
            // after the raw block. Both soft resets are written last, so they follow the complete
            // new register set.
            siTemp.WriteSetting(BitField51.cmos_reflos_mask, ReadSetting(BitField51.cmos_reflos_mask));
            siTemp.WriteSetting(BitField51.xo_reflos_mask, ReadSetting(BitField51.xo_reflos_mask));
            siTemp.WriteSetting(BitField51.pllab_kv2i, ReadSetting(BitField51.pllab_kv2i));
            siTemp.WriteSetting(BitField51.softa_reset, 1);
            siTemp.WriteSetting(BitField51.softb_reset, 1);
            siTemp = null;

        }/// <summary>
        /// Writes all registers quickly.
        /// </summary>
        /// <param name="regMap">Map to write.</param>
        public void FastWriteAllRegisters(RegisterMap regMap)
        {
            // open a class with a mapping that sets all bytes to zero
            // this forces all non-NVM registers to write as zero
            Si5351DUT siTemp = new Si5351DUT();
            siTemp.Open(true, _serialNumber, (byte)_slaveAddress);

            // preset this chip to a difference state
            siTemp.PowerDownDrivers(true, true);

            // for speed use the low level
            FlexClockLowLevel dut = new FlexClockLowLevel();
            dut.Open(_serialNumber, _slaveAddress);
          
            // write out the non-NVM space only
            for (int j = 0; j < regMap.Count; ++j)
            {
                // Entries outside 15–172 are never sent to the chip, but every entry, in range or
                // not, is still stored in this object's map by the WriteRegister call below.
                if (regMap.Address(j) >= MIN_REG_ADDR && regMap.Address(j) <= MAX_REG_ADDR)
                {
                    dut.SetAddress(regMap.Address(j));
                    dut.Write(regMap.Register(j));
                }
                // Because the map is updated inside the loop, the 183–185 writes below send
                // regMap's values whenever regMap contains those addresses.
                WriteRegister(regMap.Address(j), regMap.Register(j));
            }

            // flush the write buffers in the Si5351A
            dut.SetAddress(183);
            dut.Write(ReadRegister(183));

            dut.SetAddress(184);
            dut.Write(ReadRegister(184));

            dut.SetAddress(185);
            dut.Write(ReadRegister(185));

            dut.Close();

            siTemp.WriteSetting(BitField51.cmos_reflos_mask, ReadSetting(BitField51.cmos_reflos_mask));
            siTemp.WriteSetting(BitField51.xo_reflos_mask, ReadSetting(BitField51.xo_reflos_mask));
            siTemp.WriteSetting(BitField51.pllab_kv2i, ReadSetting(BitField51.pllab_kv2i));
            siTemp.WriteSetting(BitField51.softa_reset, 1);
            siTemp.WriteSetting(BitField51.softb_reset, 1);
            siTemp = null;

        }

        #region Additional Features.

        // Utility Function: PowerDownRoutine.
        /// <summary>
        /// This procedure is used to power off all output drivers.  The main
        /// use of this functionality is to allow for a new map to be written
        /// to the AQFN-20 device.  Some of the fields within this device do not
        /// update until the output drivers are powered off.
        /// </summary>
        /// <param name="useXtalForPwrDn">
        /// If true, force off via XTAL.
        /// If false, force off via CLKIN.
        /// </param>
        /// <param name="connectToDevice">
        /// If true, connect to USB adapter and power down the outputs.
        /// If false, assume the USB adapter is already connected.
        /// </param>
        public void PowerDownDrivers(bool useXtalForPwrDn, bool connectToDevice)
        {
            // Records the connection state on entry so it can be restored at the end. A caller
            // that was disconnected ends disconnected even when connectToDevice opened the link.
            bool shouldClose=Connected;
            if (connectToDevice)
                Connected = true;

            // turn off the crystal oscillator for powerdown via crystal.
            WriteSetting(BitField51.fdiv_fanout_en, 1);
            WriteSetting(BitField51.xo_xotodrv, 1);

            // d is the clock source written to every drvN_clksel: 0 when powering down via XTAL, 1
            // via CLKIN.
            int d;
            if (useXtalForPwrDn == true)
                d = 0;
            else
                d = 1;

            // For all eight channels the pdn bit is cleared and the clock source chosen first. The
            // loop below sets pdn afterwards, so the source change always comes before the
            // power-down.
            for (int i = 0; i < 8; ++i)
            {
                WriteSetting("ch" + i.ToString() + "_pdn", 0);

                WriteSetting("drv" + i.ToString() + "_clksel", d);
            }

            // wait a bit so that the enables are cleared.
            Thread.Sleep(1);

            // The one-millisecond sleep is a minimum; the thread may wait longer.
            for (int i = 0; i < 8; ++i)
            {
                WriteSetting("ch" + i.ToString() + "_pdn", 1);
            }

            // Restores the entry state recorded at the start.
            Connected = shouldClose;

        }// PowerDownRoutine()


        /// <summary>
        /// Sets the ID divided down version by 4 instead of the initial phase offset.
        /// The initial phase offset takes preference over this setting for the Q outputs.
        /// </summary>
        /// <param name="channel">Channel in which the ID will be setup.</param>
        public void SetIDDivideBy4(string channel)
        {
            // A null channel throws at ToLower before the range check. Lowercasing makes the check
            // case-insensitive. Only "0" to "5" pass, so the a and b channels accepted by the
            // phase-offset methods are rejected here.
            channel = channel.ToLower();
            // make sure this is a valid channel value that is being passed in.
            if (!channel.Equals("0")
                && !channel.Equals("1")
                && !channel.Equals("2")
                && !channel.Equals("3")
                && !channel.Equals("4")
                && !channel.Equals("5"))
            {
                throw new ArgumentOutOfRangeException("channel number", "SetIDDivideBy4: The channel number out of range. attempted = " + channel);
            }
            // int = 0, n = 1 and r = 0 set the divider. The three override bits that follow are
            // what IsIDDivideBy4 tests.
            WriteSetting("id" + channel + "_int", 0);
            WriteSetting("id" + channel + "_n", 1);
            WriteSetting("id" + channel + "_r", 0);

            WriteSetting("id" + channel + "_int_ovrd", 1);
            WriteSetting("id" + channel + "_pi_ovrd", 1);
            WriteSetting("id" + channel + "_pibyp", 1);
        }
        
        /// <summary>
        /// Determines if the chip is set so that the ID output is tied to a divide by 4.  The
        /// divide by 4 is setup by overriding the initial phase offset feature for Q outputs since
        /// it has priority over this feature.
        /// </summary>
        /// <param name="channel">Channel to check.</param>
        /// <returns>True, if the int_ovrd, pi_ovrd and pibyp are all '1'.</returns>
        public bool IsIDDivideBy4(string channel)
        {
            channel = channel.ToLower();
            // make sure this is a valid channel value that is being passed in.
            if (!channel.Equals("0")
                && !channel.Equals("1")
                && !channel.Equals("2")
                && !channel.Equals("3")
                && !channel.Equals("4")
                && !channel.Equals("5"))
            {
                throw new ArgumentOutOfRangeException("channel number", "IsIDDivideBy4: The channel number out of range. attempted = " + channel);
            }

            byte int_ovrd = (byte)ReadSetting("id" + channel + "_int_ovrd");
            byte pi_ovrd = (byte)ReadSetting("id" + channel + "_pi_ovrd");
            byte pibyp = (byte)ReadSetting("id" + channel + "_pibyp");


            // Only the three override bits are compared; the int, n and r values written by
            // SetIDDivideBy4 are not checked.
            if (int_ovrd == 1 && pi_ovrd == 1 && pibyp == 1)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Abstract layer that wrap's all bitfield name handling from the user.  Using this method, only the BitField51
        /// enumeration needs to be known to write to a bitfield instead of the string setting name needing to be known.
        /// </summary>
        /// <param name="setting">Bitfield to write.</param>
        /// <param name="settingValue">Value of the bitfield to write to the device.</param>
        public void WriteSetting(BitField51 setting, long settingValue)
        {
            WriteSetting(Si5351SettingName.GetSetting(setting), settingValue);
        }
        
        /// <summary>
        /// Abstract layer that wrap's all bitfield name handling from the user.  Using this method, only the BitField51
        /// enumeration needs to be known to read a bitfield instead of the string setting name needing to be known.
        /// </summary>
        /// <param name="setting">Bitfield to read.</param>
        /// <returns>Value of the bitfield read from the device.</returns>
        public long ReadSetting(BitField51 setting)
        {
            return ReadSetting(Si5351SettingName.GetSetting(setting));
        }

        /// <summary>
        /// Abstract layer that wrap's all bitfield name handling from the user.  Using this method, only the BitField51
        /// enumeration needs to be known to write to a bitfield instead of the string setting name needing to be known.
        /// </summary>
        /// <param name="setting">Bitfield to write.</param>
        /// <param name="settingValueDecimalFormat">Value of the bitfield to write to the device.</param>
        public void WriteSettingDecimalFormat(BitField51 setting, decimal settingValueDecimalFormat)
        {
            // Unlike WriteSetting(BitField51, ...), this passes the enum member name directly
            // instead of going through Si5351SettingName. The power-of-two divider translation
            // applies only when that name lowercases to one of the names tested in the string
            // overload.
            WriteSettingDecimalFormat(setting.ToString(), settingValueDecimalFormat);
        }

        /// <summary>
        /// Abstract layer that wrap's all bitfield name handling from the user.  Using this method, only the BitField51
        /// enumeration needs to be known to read a bitfield instead of the string setting name needing to be known.
        /// </summary>
        /// <param name="setting">Bitfield to read.</param>
        /// <returns>Value of the bitfield read from the device.</returns>
        public decimal ReadSettingDecimalFormat(BitField51 setting)
        {
            // Passes the enum member name directly, as the decimal write overload does.
            return ReadSettingDecimalFormat(setting.ToString());
        }

        /// <summary>
        /// Overrides and defines the base class method of the same name.  This method writes a setting using
        /// the decimal value as an input.  For some settings, the divide setting is in power of two format,
        /// so the hardware power of tow value is programmed instead of the decimal version.
        /// </summary>
        /// <param name="settingName">Setting name represented as a string.</param>
        /// <param name="settingValueDecimalFormat">Value of the bitfield to write to the device.</param>
        public override void WriteSettingDecimalFormat(string settingName, decimal settingValueDecimalFormat)
        {
            string settingNameLower = settingName.ToLower();
            byte hardwareVal;
            long value;
            if (settingNameLower.Equals("id0_div") ||
                settingNameLower.Equals("id1_div") ||
                settingNameLower.Equals("id2_div") ||
                settingNameLower.Equals("id3_div") ||
                settingNameLower.Equals("id4_div") ||
                settingNameLower.Equals("id5_div") ||
                settingNameLower.Equals("id6_div") ||
                settingNameLower.Equals("id7_div"))
            {
                hardwareVal = 0;
                // The decimal is truncated toward zero before matching, so 2.9 becomes 2 and is
                // stored as 1. Any value that is not exactly 1, 2, 4 … 128 after truncation throws
                // and nothing is written. Example: divide-by-16 is stored as 4.
                value = (long)settingValueDecimalFormat;
                switch (value)
                {
                    case 1: hardwareVal = 0;
                        break;
                    case 2: hardwareVal = 1;
                        break;
                    case 4: hardwareVal = 2;
                        break;
                    case 8: hardwareVal = 3;
                        break;
                    case 16: hardwareVal = 4;
                        break;
                    case 32: hardwareVal = 5;
                        break;
                    case 64: hardwareVal = 6;
                        break;
                    case 128: hardwareVal = 7;
                        break;
                    default: throw new ArgumentOutOfRangeException(settingName, "The divider value is not 1, 2, 4, 8, 16, 32, 64, 128. attempted value = " + value.ToString() + " attempted setting = " + settingName);
                }
                WriteSetting(settingNameLower, (long)hardwareVal);
            }
            else if (settingNameLower.Equals("fdiv_ratio"))
            {
                hardwareVal = 0;
                // fdiv_ratio accepts only 1, 2, 4 or 8, stored as 0 to 3.
                value = (long)settingValueDecimalFormat;
                switch (value)
                {
                    case 1: hardwareVal = 0;
                        break;
                    case 2: hardwareVal = 1;
                        break;
                    case 4: hardwareVal = 2;
                        break;
                    case 8: hardwareVal = 3;
                        break;
                    default: throw new ArgumentOutOfRangeException(settingName, "The divider value is not 1, 2, 4, 8. attempted value = " + value.ToString() + " attempted setting = " + settingName);
                }
                WriteSetting(settingNameLower, (long)hardwareVal);
            }
            else
            {

                // All other settings are written as the truncated integer value.
                WriteSetting(settingNameLower, (long)settingValueDecimalFormat);

            }
        }

        /// <summary>
        /// Overrides and defines the base class method of the same name.  This method reads a setting using
        /// the decimal value as an output.  For some settings, the divide setting is in power of two format,
        /// so the hardware power of tow value is read back instead of the decimal version.
        /// </summary>
        /// <param name="settingName">Setting name represented as a string.</param>
        /// <returns>Value of the bitfield read from the device.</returns>
        public override decimal ReadSettingDecimalFormat(string settingName)
        {
            string settingNameLower = settingName.ToLower();
            long value;
            if (settingNameLower.Equals("id0_div") ||
                settingNameLower.Equals("id1_div") ||
                settingNameLower.Equals("id2_div") ||
                settingNameLower.Equals("id3_div") ||
                settingNameLower.Equals("id4_div") ||
                settingNameLower.Equals("id5_div") ||
                settingNameLower.Equals("id6_div") ||
                settingNameLower.Equals("id7_div"))
            {
                value = ReadSetting(settingNameLower);
                // This is the inverse of the write mapping: a stored 4 reads back as 16, and a
                // stored value above 7 throws.
                switch (value)
                {
                    case 0: 
                        return (decimal)1;
                        
                    case 1: 
                         return (decimal)2;
                        
                    case 2: 
                         return (decimal)4;
                        
                    case 3: 
                         return (decimal)8;
                        
                    case 4: 
                        return (decimal)16;

                    case 5: 
                         return (decimal)32;
                        
                    case 6: 
                        return (decimal)64;

                    case 7: 
                         return (decimal)128;
                        
                    default: throw new ArgumentOutOfRangeException(settingName, "The divider value is not 1, 2, 4, 8, 16, 32, 64, 128. read value = " + value.ToString() + " setting = " + settingName);
                }
            }
            else if (settingNameLower.Equals("fdiv_ratio"))
            {
                value = ReadSetting(settingNameLower);
                // Stored values 0–3 read back as 1, 2, 4 and 8; any other value throws.
                switch (value)
                {
                    case 0:
                        return (decimal)1;
                        
                    case 1:
                        return (decimal)2;
                        
                    case 2:
                        return (decimal)4;
                        
                    case 3:
                        return (decimal)8;
                        
                    default: throw new ArgumentOutOfRangeException(settingName, "The divider value is not 1, 2, 4, 8. read value = " + value.ToString() + " setting = " + settingName);
                }
            }
            else
            {
                return (decimal)ReadSetting(settingNameLower);
            }
        }

        /// <summary>
        /// Sets the initial phase offset.
        /// </summary>
        /// <param name="channel">Channel in which the offset will be programmed.</param>
        /// <param name="offset_ns">Offset value (in nS).</param>
        /// <param name="fvco_Hz">Frequency at which the PLL is running at.</param>
        public void SetPhaseInitialOffset(string channel, double offset_ns, long fvco_Hz)
        {
            channel = channel.ToLower();
            // make sure this is a valid channel value that is being passed in.
            if (!channel.Equals("0")
                && !channel.Equals("1")
                && !channel.Equals("2")
                && !channel.Equals("3")
                && !channel.Equals("4")
                && !channel.Equals("5")
                && !channel.Equals("a")
                && !channel.Equals("b"))
            {
                throw new ArgumentOutOfRangeException("channel number", "SetPhaseInitialOffset: The channel number out of range. attempted = " + channel);
            }
            
            int convertedRegisterValue;
            int convertedRegisterValueTest;

            try
            {
                // 1/fvco_Hz is the VCO period in seconds, and the offset register counts quarter
                // periods.
                double VCO_ns = 1 / (double)fvco_Hz;
                double VCO_per_4_ns = VCO_ns / 4;

                double offset_s = offset_ns / 1e9;

                // The cast truncates toward zero. Example: fvco_Hz = 800,000,000 gives a 1.25 ns
                // period and 0.3125 ns steps, so 1 ns becomes 3.2 and is stored as 3.
                // ReadPhaseInitialOffset then returns 0.9375 ns.
                convertedRegisterValue = (int)(offset_s / VCO_per_4_ns);

                // The count is converted to the 8-bit register form by FindTwosComplement; the
                // read path calls the same helper with true to convert back.
                convertedRegisterValueTest = FlexClk.FindTwosComplement(
                    false, 
                    8, 
                    convertedRegisterValue);
            }
            catch (Exception e)
            {
                // Conversion errors are rethrown as DUTException before any register is touched.
                throw new DUTException("SetPhaseInitialOffset: Cannot complete the conversion. " + e.Message + e.StackTrace);
            }

            try
            {
                // if the offset is anything other than zero, bypass the ID's divider.
                if (offset_ns != 0)
                {
                    // A nonzero offset clears the divider's piByp bit before the offset is
                    // written; a zero offset leaves that bit unchanged.
                    if (channel.Equals("a") || channel.Equals("b"))
                    {
                        WriteSetting("idfb"+channel+"_piByp", 0);
                    }
                    else
                    {
                        WriteSetting("id"+channel+"_piByp", 0);
                    }
                }

                if (channel.Equals("a") || channel.Equals("b"))
                {
                    // Feedback channels a and b use the fb offset fields, and output channels 0–5
                    // use the u offset fields.
                    WriteSetting("fb"+channel.ToString()+"_offset", convertedRegisterValueTest);
                }
                else
                {
                    WriteSetting("u"+channel.ToString()+"_offset", convertedRegisterValueTest);
                }
            }
            catch (CommunicationException e)
            {
                throw new DUTException("SetPhaseInitialOffset: Cannot set the initial phase offset value in the register map. " + e.Message);
            }

        }

        /// <summary>
        /// Reads the initial phase offset.
        /// </summary>
        /// <param name="channel">Channel in which the offset will be programmed.</param>
        /// <param name="fvco_Hz">Frequency at which the PLL is running at.</param>
        /// <returns>Calculated offset from the register value (in nS).</returns>
        public double ReadPhaseInitialOffset(string channel, long fvco_Hz)
        {
            channel = channel.ToLower();
            // make sure this is a valid channel value that is being passed in.
            if (!channel.Equals("0")
                && !channel.Equals("1")
                && !channel.Equals("2")
                && !channel.Equals("3")
                && !channel.Equals("4")
                && !channel.Equals("5")
                && !channel.Equals("a")
                && !channel.Equals("b"))
            {
                throw new ArgumentOutOfRangeException("channel number", "SetPhaseInitialOffset: The channel number out of range. attempted = " + channel);
            }
            
            int convertedRegisterValueTest;
            long regOffset;
            try
            {
                if (channel.Equals("a") || channel.Equals("b"))
                {
                    regOffset = ReadSetting("fb" + channel.ToString() + "_offset");
                }
                else
                {
                    regOffset = ReadSetting("u" + channel.ToString() + "_offset");
                }
            }
            catch (CommunicationException e)
            {
                throw new DUTException("ReadPhaseInitialOffset: Cannot read the initial phase offset value from the chip. " + e.Message);
            }

            try
            {
                // This uses the same quarter-VCO-period step as the write path. The stored count
                // is converted back to a signed value before scaling.
                double VCO_ns = 1 / (double)fvco_Hz;
                double VCO_per_4_ns = VCO_ns / 4;


                convertedRegisterValueTest = FlexClk.FindTwosComplement(
                    true, 
                    8, 
                    (int)regOffset);

                double offset_s = VCO_per_4_ns * convertedRegisterValueTest;

                return offset_s * 1e9;


            }
            catch (Exception e)
            {
                throw new DUTException("ReadPhaseInitialOffset: Cannot complete the conversion. " + e.Message + e.StackTrace);
            }

        }
        #endregion Additional Features.

        #region VCXO Functions
        /// <summary>
        /// Converts the pull range (in ppm) into the equivalent Kv value (in PPM/volt) 
        /// to account for changes due to using RF main supply, and the added
        /// range to compensate for minimum crystal retrace amount.
        /// </summary>
        /// <param name="pullRange_ppm">Desired pull range (in ppm).</param>
        /// <returns>The equivalent Kv value (in PPM/volt).</returns>
        public static double ConvertPullRangeToKv(double pullRange_ppm)
        {
            // Example: 100 ppm gives 100 × 1.03 × 2 / 3.3 ≈ 62.42 ppm/V. ConvertKvToPullRange
            // applies the exact inverse and returns 100.
            return pullRange_ppm * (ADDED_RANGE_FOR_VCXO) * 2 / ACTUAL_VDD_FOR_VCXO;
        }

        /// <summary>
        /// Converts the Kv value (in PPM/volt) into the equivalent pull range (in ppm) 
        /// to account for changes due to using RF main supply, and the added
        /// range to compensate for minimum crystal retrace amount.
        /// </summary>
        /// <param name="Kv_ppmPerVolt">Kv value (in PPM/volt).</param>
        /// <returns>The equivalent pull range (in ppm).</returns>
        public static double ConvertKvToPullRange(double Kv_ppmPerVolt)
        {
            return Kv_ppmPerVolt * ACTUAL_VDD_FOR_VCXO / 2 / (ADDED_RANGE_FOR_VCXO);
        }
        /// <summary>
        /// Sets the Fractional B Division registers for the special VCXO functions.
        /// These special modes are designed to be used with the PLLB while on a Multisynth Master
        /// of the same name.  Total rational output frequency of the VCXO is a combination
        /// of these divisor and the initial rational PLL frequency.
        /// </summary>
        /// <param name="FBdivider">Value to calculate.</param>
        /// <param name="truncateForNVM">
        /// This special case is to truncate the Kv value if required to be burned to NVM.
        /// Due to the need to be able to calculate a more robust value, the storage necessary
        /// can be too large for NVM.
        /// </param>
        public void SetVCXO(double Kv_ppmPerV, double vdd_V, FrequencyPlanner.RationalFraction FBdivider, bool truncateForNVM)
        {
           
            Multisynth.IDRegisters regs;

            long num, denom, res1;
            long numTest, denomTest, res1Test;

            // With Kv of zero the divider registers are written straight from GetRegisterValues
            // and fbb2_r is written as 0.
            if (Kv_ppmPerV == 0)
            {
                regs = Multisynth.GetRegisterValues(FBdivider);
                denomTest = (long)regs.nreg;
                numTest = (long)regs.resreg;
                res1Test = 0;

            }
            else
            {
                try
                {
                    regs = Multisynth.GetRegisterValues(FBdivider);

                    // w*d + n is the numerator of the divider over its denominator d. Example: w =
                    // 36, n = 1, d = 2 gives 73; with Kv = 50 and vdd_V = 2.0 the delta is 7300.
                    double divider = (double)FBdivider.w * FBdivider.d + FBdivider.n;
                    double delta = divider * Kv_ppmPerV * vdd_V;

                    num = (long)delta;
                    // Both the denominator and the resreg term are scaled by 15625, so their ratio
                    // stays resreg / d.
                    denom = 15625 * (long)FBdivider.d;
                    res1 = 15625 * (long)regs.resreg;


                    denomTest = denom;
                    numTest = res1;
                    res1Test = num;

                    // reduce the fractional value to its smallest value
                    ArrayList factorList = GetFactors(num);
                    // Each prime factor of num, with repeats, divides all three values only when
                    // it divides both denomTest and numTest. Every factor comes from num, so the
                    // division of res1Test is always exact.
                    for (int i = 0; i < factorList.Count; ++i)
                    {
                        long currentFactor = (long)factorList[i];
                        if (denomTest % currentFactor == 0 &&
                            numTest % currentFactor == 0)
                        {
                            denomTest /= currentFactor;
                            numTest /= currentFactor;
                            res1Test /= currentFactor;
                        }
                    }

                    // The field limits are 2^20 − 1 = 1,048,575 normally and 2^16 − 1 = 65,535
                    // when the value must fit NVM.
                    long legalRange = (long)(Math.Pow(2,20)-1);
                    if (truncateForNVM)
                        legalRange = (long)(Math.Pow(2, 16) - 1);

                    // Halving all three together roughly keeps their ratios while shrinking the
                    // denominator, and each step truncates. Example: a denominator of 2,000,000
                    // needs one halving to fit 20 bits but five to fit 16.
                    while (denomTest > legalRange)
                    {
                        res1Test = res1Test / 2;
                        denomTest = denomTest / 2;
                        numTest = numTest / 2;
                    }


                }
                catch (Exception e)
                {
                    // Any failure in the calculation is raised before the write block, so no FB
                    // register changes.
                    throw new DUTException("SetVCXO: Cannot convert the Kv and FB divider values. " + e.Message + e.StackTrace);
                }
            }

            try
            {
                // The registers are written in a fixed order that ends with idfbb_pibyp = 0.
                WriteSetting(BitField51.fbb_int, (long)regs.intreg);
                WriteSetting(BitField51.fbb2_r, res1Test);
                WriteSetting(BitField51.fbb_n, denomTest);
                WriteSetting(BitField51.fbb_r, numTest);
                WriteSetting(BitField51.idfbb_pibyp, 0);

            }
            catch (CommunicationException e)
            {
                throw new DUTException("SetVCXO: Cannot set the FB divider registers for the VCXO function. " + e.Message + e.StackTrace);
            }

        }
        /// <summary>
        /// Reads back the special VCXO function value.
        /// </summary>
        /// <param name="regs">Initial Fractional Division setting.</param>
        /// <param name="res1">Truncated Initial Fractional Division setting.</param>
        /// <returns>VCXO value.</returns>
        public RationalFraction ReadVCXO(FrequencyPlanner.Multisynth.IDRegisters regs, 
                                         long res1,
                                         double vdd_V,
                                         double kv)
        {
            // handle the calalog part specially
            if (res1 == 0)
            {
                // A res1 of zero matches what SetVCXO writes to fbb2_r when Kv is zero. In that
                // case a zero fraction is returned without using regs.
                return new RationalFraction(0);
            }

            RationalFraction val = new RationalFraction();

            long num = (long)regs.nreg;
            long denom = (long)regs.resreg;
            long res = (long)res1;

            long currentFactor;
            ArrayList factorList = GetFactors(res);
            for (int i = 0; i < factorList.Count; ++i)
            {
                currentFactor = (long)factorList[i];
                if (num % currentFactor == 0 &&
                    denom % currentFactor == 0)
                {
                    num *= currentFactor;
                    denom *= currentFactor;
                    res1 *= currentFactor;
                }
            }

            // Division by 15625 undoes the scaling that SetVCXO applies to the values it writes.
            // Integer division truncates.
            regs.resreg = (ulong)denom / 15625;
            regs.nreg = (ulong)num / 15625;
            

            val = Multisynth.GetFractionalValue(regs);

            return val;
        }

        /// <summary>
        /// Helper function for reading and writing the VCXO values.  Allows for 
        /// easier hardware implementation.
        /// </summary>
        /// <param name="num">Number to factor.</param>
        /// <returns>Array list of common factors.</returns>
        private ArrayList GetFactors(long num)
        {
            ArrayList list = new ArrayList();
            // Builds the prime factorization with repeats, smallest first. Example: 360 gives 2,
            // 2, 2, 3, 3, 5.
            while ((num % 2) == 0)
            {
                list.Add((long)2);
                num /= 2;
            }
            long toTest = 3;
            while (toTest*toTest <= num)
            {
                if ((num % toTest) == 0)
                {
                    list.Add(toTest);
                    num /= toTest;
                }
                else
                {
                    ++toTest;
                }
            }

            // Whatever remains above 1 after trial division up to its square root is itself prime.
            if (num > 1)
            {
                list.Add(num);
            }

            // return 1, a common factor to all.
            if (list.Count == 0)
            {
                // For num of 1 the list holds just 1, so callers always get at least one entry.
                list.Add((long)1);
            }

            return list;
        }

        #endregion

        #region Spread Spectrum

        /// <summary>
        /// Sets the spread spectrum feature.
        /// </summary>
        /// <param name="spreadRate">Decimal number between 0.0001 and 3.0, typically around
        /// 1.  This number is divided by 100, so 1 = 1%.</param>
        /// <param name="modulationRateHz">Modulation rate for the spread.  Typical range is
        /// between approximately 30kHz and 33kHz.</param>
        /// <param name="numberOfClocksPerStep">Sets the number of clocks that are allowed
        /// to pass by for every step in the spread spectrum.  Set to 0 if the spread direction
        /// is off, reduced by one otherwise.</param>
        /// <param name="direction">Spread spectrum's mode - Up, Center, or Off.</param>
        /// <param name="outputFreqOfMultisynth">Multisynth output rational value.</param>
        /// <param name="multisynth">Fractional divider value setting for the associated
        /// PLL.</param>
        public void SetSpreadSpectrum(double spreadRate, 
                                      double modulationRateHz, 
                                      int numberOfClocksPerStep, 
                                      SpreadDirection direction,
                                      RationalFraction outputFreqOfMultisynth,
                                      RationalFraction multisynth)
        {
            // these are for 'up'
            ulong up_sscStepSize_s = 0;
            ulong up_sscStepSize_n = 0;

            ulong up_sscStepSize_d = 0;
            
            // these are for 'down'
            ulong dn_sscStepSize_s = 0;
            ulong dn_sscStepSize_n = 0;

            ulong dn_sscStepSize_d = 0;

            int numSteps = 0;

            // 32767 (2^15 − 1) bounds each step-size numerator and denominator.
            ulong maxStepSize = 32767;

            byte mode=0;

            if (direction != SpreadDirection.Off)
            {

                try
                {
                    // Example: an output of 100 MHz with a 31.5 kHz modulation rate and 1 clock
                    // per step gives 100e6 / 126,000 ≈ 793.65, truncated to 793 steps.
                    numSteps=(int)(outputFreqOfMultisynth.ConvertToDouble()/(modulationRateHz*numberOfClocksPerStep*4));
                    RationalFraction spreadRateRational=new RationalFraction(spreadRate);
                    RationalFraction nSteps = new RationalFraction((long)numSteps);

                    RationalFraction num1 = new RationalFraction(1);
                    RationalFraction num64 = new RationalFraction(64);
                    RationalFraction num128 = new RationalFraction(128);

                    if (direction == SpreadDirection.Center)
                    {
                        // Center spread: the up step uses r/(1 − r) and the down step uses r/(1 +
                        // r), both scaled by the multisynth and 128 and divided by the step count.
                        // Mode 1 is center.
                        RationalFraction large = multisynth * num128 * spreadRateRational / (num1 - spreadRateRational) / nSteps;
                        RationalFraction small = multisynth * num128 * spreadRateRational / (spreadRateRational + num1) / nSteps;
                        dn_sscStepSize_s = small.w;
                        dn_sscStepSize_n = small.n;
                        dn_sscStepSize_d = small.d;
                        up_sscStepSize_s = large.w;
                        up_sscStepSize_n = large.n;
                        up_sscStepSize_d = large.d;
                        mode = (byte)1;
                    }
                    else if (direction == SpreadDirection.Up)
                    {
                        // Up spread uses 64 in place of 128 and leaves the down step at 0/1. Mode
                        // 0 is up.
                        RationalFraction small = multisynth * num64 * spreadRateRational / (spreadRateRational + num1) / nSteps;
                        dn_sscStepSize_s = 0;
                        dn_sscStepSize_n = 0;
                        dn_sscStepSize_d = 1;
                        up_sscStepSize_s = small.w;
                        up_sscStepSize_n = small.n;
                        up_sscStepSize_d = small.d;
                        mode = (byte)0;
                    }
                }
                catch (Exception e)
                {
                    throw new DUTException("Cannot complete the spread spectrum related calculations. No changes have been made to the register map. " + e.Message + e.StackTrace);
                }

                // check to make sure we don't go below 1.
                while (dn_sscStepSize_n > maxStepSize || dn_sscStepSize_d > maxStepSize)
                {
                    // Numerator and denominator are halved together until both fit in 15 bits,
                    // which keeps the fraction approximately. The whole part is left as is, and a
                    // numerator reaching zero throws before anything is written.
                    dn_sscStepSize_n >>= 1;
                    dn_sscStepSize_d >>= 1;
                    if (dn_sscStepSize_n == 0)
                    {
                        throw new DUTException("Cannot reduce the down spread step size any more. Please contact BradeVan for assistance.");
                    }
                }

                while (up_sscStepSize_n > maxStepSize || up_sscStepSize_d > maxStepSize)
                {
                    up_sscStepSize_n >>= 1;
                    up_sscStepSize_d >>= 1;
                    if (up_sscStepSize_n == 0)
                    {
                        throw new DUTException("Cannot reduce the up spread step size any more. Please contact BradeVan for assistance.");
                    }
                }

                // The register stores clocks per step minus one; the read methods add the one
                // back.
                --numberOfClocksPerStep;
            }
            else
            {
                // With spread off, the step sizes, mode, step count and clock count are all
                // written as zero, apart from the down-step denominator initialized above.
                numberOfClocksPerStep = 0;
            }
            try
            {
                // Spread is disabled before the profile fields change and is enabled only after
                // all of them are written. If a write fails midway, spread is left disabled.
                WriteSetting(BitField51.ssc_en, 0);
                WriteSetting(BitField51.ssc_mode, mode);
                WriteSetting(BitField51.fba_sscupstepsizeres, (long)up_sscStepSize_n);
                WriteSetting(BitField51.fba_sscupstepsizen, (long)up_sscStepSize_d);
                WriteSetting(BitField51.fba_sscupstepsizei, (long)up_sscStepSize_s);
                WriteSetting(BitField51.fba_sscnstep, numSteps);
                WriteSetting(BitField51.fba_sscdnstepsizeres, (long)dn_sscStepSize_n);
                WriteSetting(BitField51.fba_sscdnstepsizen, (long)dn_sscStepSize_d);
                WriteSetting(BitField51.fba_sscdnstepsizei, (long)dn_sscStepSize_s);
                WriteSetting(BitField51.fba_sscnclock, numberOfClocksPerStep);

                // only if direction is 0 will we want to turn off the
                // spread spectrum.
                if (direction == SpreadDirection.Off)
                {
                    WriteSetting(BitField51.ssc_en, 0);
                }
                else
                {
                    // bypass the ID with the trigger.
                    WriteSetting(BitField51.idfba_pibyp, 0);
                    // now enable the actual spread spectrum function
                    WriteSetting(BitField51.ssc_en, 1);
                }


            }
            catch (Exception e)
            {
                throw new DUTException("Cannot complete writing out the desired spread spectrum profile to the register map. " + e.Message + e.StackTrace);
            }

        }

        /// <summary>
        /// Reads back the spread spectrum's modulation rate from the register map.
        /// </summary>
        /// <param name="outputFrequencyHz">Output frequency.</param>
        /// <returns>Resulting modulation rate derived from the register map.</returns>
        public double ReadSpreadSpectrumModulationRate(double outputFrequencyHz)
        {
            int numberOfClocksPerStep = 0;
            int numberOfSteps = 0;
            try
            {
                numberOfClocksPerStep = (int)ReadSetting(BitField51.fba_sscnclock) + 1; // always add one here, since the clock numbers are off by one.
                numberOfSteps = (int)ReadSetting(BitField51.fba_sscnstep);
            }
            catch (Exception e)
            {
                throw new DUTException("Cannot complete reading the desired spread spectrum modulation rate from the register map. " + e.Message + e.StackTrace);
            }

            try
            {
                // Example: 100 MHz over 793 steps × 1 clock × 4 gives about 31,526 Hz. A zero step
                // count does not throw here, because the division is in double and yields
                // infinity.
                return (outputFrequencyHz)/(numberOfSteps * numberOfClocksPerStep * 4);
            }
            catch (Exception e)
            {
                throw new DUTException("Cannot calculate the spread spectrum modulation rate from the register map. " + e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Reads back the spread spectrum's spread direction (Up, Center, Off)
        /// from the register map.
        /// </summary>
        /// <returns>Spread direction represented as a string.</returns>
        public SpreadDirection ReadSpreadSpectrumDirection()
        {
            byte spreadDir=0;
            byte ssc_En=0;
            try
            {
                spreadDir = (byte)ReadSetting(BitField51.ssc_mode);
                ssc_En = (byte)ReadSetting(BitField51.ssc_en);

            }
            catch (Exception e)
            {
                throw new DUTException("Cannot read the spread spectrum mode from the register map. " + e.Message + e.StackTrace);
            }

            // An ssc_en of 0 reports Off whatever ssc_mode holds. Mode 0 is Up and 1 is Center,
            // matching SetSpreadSpectrum, and any other mode throws.
            if (ssc_En == 0)
            {
                return SpreadDirection.Off;
                
            }
            else if (spreadDir == 0)
            {
                return SpreadDirection.Up;
            }

            else if (spreadDir == 1)
            {
                return SpreadDirection.Center;
            }

            throw new ArgumentOutOfRangeException("spread direction", "The value returned from the device for the spread direction is invalid. value = "+spreadDir.ToString());
        }

        /// <summary>
        /// Reads back the spread spectrum's spread rate (in %) from the register map.
        /// </summary>
        /// <param name="direction">Spread spectrum's spread direction (Up, Center, Off)
        /// retrieved via the ReadSpreadSpectrumDirection function.</param>
        /// <param name="multisynthValue">Fractional Divider value settings for the associated
        /// PLL.</param>
        /// <returns>Spread spectrum's spread rate (in %).</returns>
        public double ReadSpreadSpectrumSpreadRate(SpreadDirection direction, RationalFraction multisynthValue)
        {
            

            int upStepSize_s = 0;
            int upStepSize_n = 0;
            int upStepSize_d = 0;
            int dnStepSize_s = 0;
            int dnStepSize_n = 0;
            int dnStepSize_d = 0;
            int numSteps = 0;

            // no option to use rational fraction here without getting
            // further into the calculation.
            RationalFraction shiftedUpStepSize = null;
            RationalFraction spreadRate = null;

            RationalFraction upStep = null;
            RationalFraction dnStep = null;

            RationalFraction numSteps_r = null;

            RationalFraction num1 = new RationalFraction(1);
                

            try
            {
                upStepSize_n =(int)ReadSetting(BitField51.fba_sscupstepsizeres);
                upStepSize_d =(int)ReadSetting(BitField51.fba_sscupstepsizen);
                upStepSize_s =(int)ReadSetting(BitField51.fba_sscupstepsizei);
                dnStepSize_n =(int)ReadSetting(BitField51.fba_sscdnstepsizeres);
                dnStepSize_d =(int)ReadSetting(BitField51.fba_sscdnstepsizen);
                dnStepSize_s =(int)ReadSetting(BitField51.fba_sscdnstepsizei);
                numSteps = (int)ReadSetting(BitField51.fba_sscnstep);
            }
            catch (Exception e)
            {
                throw new DUTException("Cannot complete reading the desired spread spectrum profile from the register map. " + e.Message + e.StackTrace);
            }

            try
            {
                upStep = ((new RationalFraction(upStepSize_s) + new RationalFraction(upStepSize_n) / new RationalFraction(upStepSize_d)));
                dnStep = ((new RationalFraction(dnStepSize_s) + new RationalFraction(dnStepSize_n) / new RationalFraction(dnStepSize_d)));
                numSteps_r = new RationalFraction((long)numSteps);

                if (direction == SpreadDirection.Up)
                {
                    // For Up this inverts the write formula: the up step times the step count,
                    // over the multisynth and 64, gives r/(1 + r), and x/(1 − x) recovers r.
                    shiftedUpStepSize = (upStep * numSteps_r / multisynthValue / new RationalFraction(64));
                    spreadRate = (shiftedUpStepSize) / (num1 - shiftedUpStepSize);
                }
                else if (direction == SpreadDirection.Center)
                {
                    shiftedUpStepSize = (upStep * numSteps_r / multisynthValue / new RationalFraction(128));
                    spreadRate = (shiftedUpStepSize) / (num1 + shiftedUpStepSize) * new RationalFraction(2);
                }
                else
                {
                    // This exception is caught by the handler below and rethrown as DUTException.
                    throw new ArgumentOutOfRangeException("spread direction", "Off is not a valid spread direction when calculating the spread rate.");
                }

                return spreadRate.ConvertToDouble();
            }
            catch (Exception e)
            {
                throw new DUTException("Cannot calculate the spread spectrum spread rate. " + e.Message + e.StackTrace);
            }

        }

        /// <summary>
        /// Reads the spread spectrum's desired number of steps - resulting output
        /// rate will be multisynth/4/ssc_nclk.
        /// </summary>
        /// <returns>Number of steps the spread spectrum will make.</returns>
        public int ReadSpreadSpectrumNumberSteps()
        {
            int numberOfSteps;
            try
            {
                numberOfSteps = (int)ReadSetting(BitField51.fba_sscnstep);
                // always add one since the number seen is one less than actual.
                return numberOfSteps + 1;
            }
            catch(Exception e)
            {
                throw new DUTException("Cannot complete reading the desired number of spread spectrum steps from the register map. " + e.Message + e.StackTrace);
            }
        }

        /// <summary>
        /// Reads the spread spectrum's desired number of clocks per steps 
        /// - resulting output rate will be 
        /// multisynth/4/ssc_nclk. 
        /// </summary>
        /// <returns>Number of spread spectrum steps per clock.</returns>
        public byte ReadSpreadSpectrumNumberClocksPerStep()
        {
            byte numberOfClocksPerStep;
            try
            {
                numberOfClocksPerStep = (byte)(ReadSetting(BitField51.fba_sscnclock)+1);
                // always add one since the number seen is one less than actual.
                return numberOfClocksPerStep;
            }
            catch (Exception e)
            {
                throw new DUTException("Cannot complete reading the desired number of spread spectrum clocks per step from the register map. " + e.Message + e.StackTrace);
            }
        }

        #endregion Spread Spectrum

        #region NVM_Functions

        /// <summary>
        /// Indicates whether there is enough space left in the non-volatile memory to store
        /// the map currently on the chip into FIX registers.
        /// Since the minimum/maximum FIX registers available varies, this function
        /// uses the values in the XML register map to determine this.  The XMl register map
        /// MUST be properly formatted.
        /// Returns TRUE if enough space left over.
        /// Returns FALSE if not enough space.
        /// </summary>
        /// <returns>True if there is enough space left over.</returns>
        public bool IsThereEnoughNVMSpace()
        {
            int numberOfRegistersLost = 0;
            byte regTest;

            // Counts the nonzero entries among needFixRegs in the local map, not on the chip.
            for (int i = 0; i < needFixRegs.Length; ++i)
            {
                regTest = _map.GetRegister(needFixRegs[i]);
                if (regTest != 0)
                {
                    ++numberOfRegistersLost;
                }
            }

            // Six matches the six address/value pairs that SetFixRegs can fill at 191 through 202.
            if (numberOfRegistersLost <= 6)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// A lot of the FIX registers are not normally used in a FIX mapping, so they are
        /// programed with their defaults.  Since this solution already has a standard with
        /// regular FIX registers, our solution sets the previously unset values before writing
        /// over NVM.
        /// </summary>
        public void SetFixRegs()
        {
            byte regAddrToWrite;

            // FIX pairs occupy 191/192 through 201/202. The odd address receives the register
            // number and the even one receives that register's value from the map.
            int regFixValToWriteAddr = 191;
            int regFixAddrToWriteVal = 192;

            // This local bool shadows the static array of the same name, which is why the array is
            // qualified with the class name below.
            bool needFixRegs = false;

            for (int i = 0; i < Si5351DUT.needFixRegs.Length; ++i)
            {
                regAddrToWrite = _map.GetRegister(Si5351DUT.needFixRegs[i]);

                // Only nonzero map entries are copied. Example: if only registers 8 and 31 are
                // nonzero, 191 = 8, 192 = value of 8, 193 = 31, 194 = value of 31.
                if (regAddrToWrite != 0)
                {
                    _map.SetRegister(regFixValToWriteAddr, Si5351DUT.needFixRegs[i]);
                    _map.SetRegister(regFixAddrToWriteVal, regAddrToWrite);

                    regFixValToWriteAddr += 2;
                    regFixAddrToWriteVal += 2;

                    needFixRegs = true;
                }

                // only change the FIX registers that are available.                              
                if (regFixValToWriteAddr == 191 + 12)
                {
                    // Stops once the next odd address would be 203, after the sixth pair. Later
                    // nonzero entries are not copied.
                    break;
                }
            }

            if (needFixRegs == true)
            {
                // fixregs_en is set only when at least one pair was copied.
                WriteSetting(BitField51.fixregs_en, 1);
            }
        }
        #endregion NVM_Functions

        #region PinAssignment

        /// <summary>
        /// Sets the I2C address based on the hardware setting that overrides the CLK2b and CLK1a pins.
        /// </summary>        
        /// <param name="address">Base 10 value between 96 and 111.</param>
        public void SetCustomI2CAddress(int address)
        {
            // Only the low four bits are stored. Example: 98 (0x62) stores 2, and
            // GetCustomI2CAddress returns 96 + 2 = 98. A value outside 96–111, such as 112, stores
            // 0 and reads back as 96.
            WriteSetting(BitField51.i2c_addr_ctrl, address & 0x0F);
        }

        /// <summary>
        /// Reads the custom address based on the hardware setting that overrides the CLK2b and CLK1a pins.
        /// </summary>        
        /// <returns>Base 10 value between 96 and 111.</returns>
        public int GetCustomI2CAddress()
        {
            // Inverse of SetCustomI2CAddress: the stored four bits are added to 96.
            return (int)(96 + ReadSetting(BitField51.i2c_addr_ctrl));
        }
        /// <summary>
        /// Sets up the Si5351 pin out without an XML file.
        /// </summary>
        /// <param name="chip">Chip definition holding the mode and package.</param>
        public void SetSi5351PinOutNoXML(Si535xDef chip)
        {
            // All three registers default to zero. An unrecognized mode, or Generator with a
            // package other than MSOP10, QFN20 or QSOP24, writes zeros to registers 5–7.
            byte _reg5 = 0;
            byte _reg6 = 0;
            byte _reg7 = 0;

            if (chip.mode == Si5350FindDividers.Si5350Mode.Generator)
            {
                if (chip.pkg == Si535xDef.Package.MSOP10)
                {
                    _reg5 = 0xFF;
                    _reg6 = (byte)0x00;
                    _reg7 = (byte)0x00;
                }
                if (chip.pkg == Si535xDef.Package.QFN20 || chip.pkg == Si535xDef.Package.QSOP24)
                {
                    _reg5 = (byte)0x00;
                    _reg6 = 0xD6;
                    _reg7 = 0x01;
                }
            }

            if (chip.mode == Si5350FindDividers.Si5350Mode.Synthesizer)
            {
                _reg5 = (byte)0x00;
                _reg6 = (byte)0xD8;
                _reg7 = (byte)0x01;
            }

            if (chip.mode == Si5350FindDividers.Si5350Mode.PLL)
            {
                _reg5 = (byte)0x00;
                _reg6 = (byte)0x8F;
                _reg7 = (byte)0x01;
            }
                        


            // The three registers are written in ascending order only after all the values have
            // been chosen.
            WriteRegister(5, _reg5);
            WriteRegister(6, _reg6);
            WriteRegister(7, _reg7);
        }
        #endregion PinAssignment
    }
}
