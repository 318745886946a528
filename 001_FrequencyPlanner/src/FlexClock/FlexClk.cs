using System;
using System.IO;
using System.Reflection;
using System.Threading;
using MCUInterfaceExpanded;
using FlexClockEVB;

namespace FlexClock
{
    /// <summary>
    /// Board-level driver for the clock chip on the evaluation board. It sits on DUTBase. Named
    /// settings go through the register map, and raw addresses go through
    /// ReadRegister/WriteRegister. Every method assumes Open has run, because ChipType is only
    /// assigned there and it decides which register names are used.
    /// </summary>
    public class FlexClk : DUTBase
    {
        ChipTypeOption _chipType;
        /// <summary>
        /// Constructors: 
        ///     Takes a stream, which is the exml file, of the register map. This one the consturctor will read in and create a very well formated XML document.
        /// </summary>
        public FlexClk()
            : base(
                Assembly.GetAssembly(new Identifier().GetType()).GetManifestResourceStream("FlexClockEVB.defaultregmap.txt"),
                Assembly.GetAssembly(new Identifier().GetType()).GetManifestResourceStream("FlexClockEVB.FlexClock.exml")
            )
        {
            // The base constructor has already loaded the default register map and the register
            // description from embedded resources.
            _dut = new FlexClockLowLevel();
        }

        /// <summary>
        /// Constructors: 
        ///     Takes a stream, which is the exml file, of the register map. This one the consturctor will read in and create a very well formated XML document.
        /// </summary>
        public FlexClk(F32xMCUCommunication mcu)
            : this()
        {
            // this() has already created a default low-level device. It is replaced with one bound
            // to the given MCU connection.
            _dut = new FlexClockLowLevel(mcu);
        }

        /// <summary>
        /// Get the chip within the Flex Clock EVB that the device is currently configured to talk to.
        /// </summary>
        public ChipTypeOption ChipType { get { return _chipType; } }

        /// <summary>
        /// Open the connection to the MCU. The mcu will located based on the identifier in the beginning of the project.
        /// </summary>
        /// <param name="connected">If true it will assume the DUT is connected. If false it will assume the DUT is disconnected and will not talk to hardware.</param>
        public void Open(bool connected)
        {
            _chipType = ChipTypeOption.Si5338;
            // This form always selects Si5338 and passes Identifier.EVB_IDENTIFIER as the board
            // serial and 112 as the I2C address.
            base.Open(connected, _chipType.ToString(), Identifier.EVB_IDENTIFIER, 112);
        }

        /// <summary>
        /// Open the connection to the MCU. The mcu will located based on the identifier in the beginning of the project.
        /// </summary>
        /// <param name="connected">If true it will assume the DUT is connected. If false it will assume the DUT is disconnected and will not talk to hardware.</param>
        /// <param name="evbSerialNumber"></param>
        /// <param name="i2cAddress"></param>
        public void Open(bool connected, string evbSerialNumber, int i2cAddress)
        {
            _chipType = ChipTypeOption.Si5338;
            base.Open(connected, _chipType.ToString(), evbSerialNumber, i2cAddress);
        }

        /// <summary>
        /// Open the connection to the MCU. The mcu will located based on the identifier in the beginning of the project.
        /// </summary>
        /// <param name="connected">If true it will assume the DUT is connected. If false it will assume the DUT is disconnected and will not talk to hardware.</param>
        /// <param name="chipType"></param>
        /// <param name="evbSerialNumber"></param>
        /// <param name="i2cAddress"></param>
        public void Open(bool connected, ChipTypeOption chipType, string evbSerialNumber, int i2cAddress)
        {
            // Only chip types other than Si5334 and Si5330 are accepted, since the rest of this
            // class handles Si5338 and Si5338all.
            if (chipType == ChipTypeOption.Si5334 || chipType == ChipTypeOption.Si5330)
                throw new ArgumentOutOfRangeException("chipType", "The chip type cannot be Si5330 or Si5334. It can only be Si5338 or Si5338all.");

            _chipType = chipType;
            base.Open(connected, chipType.ToString(), evbSerialNumber, i2cAddress);
        }

        /// <summary>
        /// Read the internal build in default register map from the resource file in the project code. Default read in from register map file set when project was originally created. 
        /// </summary>
        public void ResetInternalMap()
        {
            // This replaces the active map with the embedded default, so any edits made to the map
            // in memory are discarded.
            _map = new RegisterMap(Assembly.GetAssembly(new Identifier().GetType()).GetManifestResourceStream("FlexClockEVB.defaultregmap.txt"), true);
        }

        /// <summary>
        /// This method is used to save out the active register map in the development tool to a simple, human readable, register map file. Part of the four output files created for each register map in the development tool flow.
        /// </summary>
        /// <param name="fileName">Path of the register map text file to write.</param>
        public void WriteRegisterMapTextFile_FirstPageOnly(string fileName)
        {
            _map.WriteRegisterMapTextFile_FirstPageOnly(fileName);
        }

        /// <summary>
        /// The part will be held in reset during the duration of the write. NVM burn cannot be followed by further register programming.
        /// 
        /// Set the mode bits to select which profile to pull the low-speed registers from
        /// Disable the LOL monitor
        /// Set NVM_BANK[7:0] (0xE2[7:0]) = 0x00
        /// Set NVM_STORE_A and NVM_STORE_SECOND to 0x21
        /// Write the REG12 value to register 0x0C
        /// Delay for 500ms
        /// </summary>
        /// <param name="reg12">7:0 NVM_RSVD0_15_8 Reserved to ensure correct device operation.</param>
        /// <param name="profileNumberToStartWith">0, 1, 2, or 3 (if used to also the csv starting line)</param>
        public void BurnGeneralPurposeNVM(byte reg12, byte profileNumberToStartWith)
        {
            // The profile, LOL disable and 0xF8 writes come before the bank and store writes.
            // Register 0x0C is written last, after NVM_STORE.
            this.WriteSetting(FCSettingType.PROFILE, profileNumberToStartWith);
            this.WriteSetting(FCSettingType.DIS_LOL, 1);
            this.WriteRegister(0xF8, 0x0A);
            this.WriteSetting(FCSettingType.NVM_BANK, 0);
            this.WriteSetting(FCSettingType.NVM_STORE, 0x21);
            this.WriteRegister(0x0C, reg12);
            Thread.Sleep(500); //The NVM Program/Erase cycle accompanied with LOL invalidation requires 300 ms while PLL relock requires 200 ms.
        }

        /// <summary>
        /// This burns a serial profile into the NVM. Read, erase, modify, and write are done to the NVM device.
        /// </summary>
        /// <param name="profileNumber">0, 1, 2, or 3. Which serial profile to pull the data from. (where the equations are pulled from)</param>
        public void BurnNVMProfile(byte profileNumber)
        {
            this.WriteRegister(0xF8, 0x0A);
            this.WriteSetting(FCSettingType.DIS_LOL, 1);
            // The bank selects which of profiles 0 to 3 is burned. NVM_STORE is written only after
            // the bank is set.
            this.WriteSetting(FCSettingType.NVM_BANK, profileNumber);
            this.WriteSetting(FCSettingType.NVM_STORE, 0x19); //25=01 1001
            Thread.Sleep(500); //The NVM Program/Erase cycle accompanied with LOL invalidation requires 300 ms while PLL relock requires 200 ms.
        }

        /// <summary>
        /// These are the steps to performing a NVM download. It follows the same logic as spi_nvm_download in the c code.
        /// </summary>
        /// <param name="profileNumber"></param>
        /// <param name="expectedI2CAddr"></param>
        public void DownloadNVMProfile(byte profileNumber, byte expectedI2CAddr)
        {
            // The profile must be selected before the download is started at 0xDD.
            this.WriteSetting(FCSettingType.PROFILE, profileNumber);
            this.WriteRegister(0xDD, 0x1D);
            // This gives the device time to respond before the address change and the second
            // write.
            Thread.Sleep(10);
            // Every access from here on, including the next write, goes to expectedI2CAddr. It
            // must be the address the device answers on after the download.
            base.SlaveAddress = expectedI2CAddr;
            this.WriteRegister(0xDD, 0x0D);
        }


        private byte SetBits(int addr, byte fileReg, byte mask)
        {
            byte regVal = this.ReadRegister(addr);
            byte regValProtected = (byte)(regVal & mask);
            byte regAfterBitsAdded = (byte)(fileReg | regValProtected);

            return regAfterBitsAdded;
        }
        /// <summary>
        /// Used to read modify write specific bits within a given register in the chip.
        /// </summary>
        /// <param name="addr">Address of the register to be modified.</param>
        /// <param name="newData">New data to be written to the specified bits in the register.</param>
        /// <param name="mask">Determines which bits in the register will be updated from the update and which should be unchanged. 0 - unchanged 1 - updated</param>
        /// <returns>What was written to the chip</returns>
        public byte ReadModifyWrite(int addr, byte newData, byte mask)
        {
            // Bits where mask is 1 take newData, and bits where mask is 0 keep the chip's value.
            // For example, reg 0xA5, newData 0x30 and mask 0xF0 give 0x05 | 0x30 = 0x35.
            byte regVal = this.ReadRegister(addr);
            byte regValProtected = (byte)(regVal & ~mask);
            byte saveBits = (byte)(newData & mask);
            byte regAfterBitsAdded = (byte)(saveBits | regValProtected);
            this.WriteRegister(addr, regAfterBitsAdded);

            for (int i = 0; i < 3; i++)
            {
                regVal = this.ReadRegister(addr);
                if (regVal == newData)
                    break;
            }

            // The value computed and written is returned, not a value read back from the chip.
            return regAfterBitsAdded;
        }
        /// <summary>
        /// Read and mask the specified bits.
        /// </summary>
        /// <param name="addr">Address of the register to be modified.</param>
        /// <param name="mask">Mask the data and return the results</param>
        /// <returns></returns>
        public byte ReadBits(int addr, byte mask)
        {
            byte newData = this.ReadRegister(addr);
            return (byte)(newData & mask);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="setting"></param>
        /// <param name="settingValueDecimalFormat"></param>
        public void WriteSettingDecimalFormat(FCSettingType setting, decimal settingValueDecimalFormat)
        {
            this.WriteSettingDecimalFormat(setting.ToString(), settingValueDecimalFormat);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="setting"></param>
        /// <returns></returns>
        public decimal ReadSettingDecimalFormat(FCSettingType setting)
        {
            return this.ReadSettingDecimalFormat(setting.ToString());
        }

        /// <summary>
        /// Special read/write functions are available for 'P' divider registers. This function specializes in Write mode for the P divider registers.
        /// 
        /// The pdiv registers are generated based on a 3 bit field which selects the value. 1, 2, 4, 8, 16, or 32 are the only valued which can be written into these setting (without causing a crash).
        /// </summary>
        /// <param name="settingName"></param>
        /// <param name="settingValueDecimalFormat"></param>
        public override void WriteSettingDecimalFormat(string settingName, decimal settingValueDecimalFormat)
        {
            // The name match ignores case, but the original settingName is passed on to the base
            // class.
            string setting = settingName.ToLower();

            if (setting.Equals("xo_refpdivratio") || setting.Equals("refp1div") || setting.Equals("xo_fbpdivratio") ||
                setting.Equals("fbp2div") || setting.Equals("drv_div0") || setting.Equals("r0div") ||
                setting.Equals("drv_div1") || setting.Equals("r1div") || setting.Equals("drv_div2") ||
                setting.Equals("r2div") || setting.Equals("drv_div3") || setting.Equals("r3div"))
            {
                byte newSettingValueRegFormat = 0;

                //values coded
                //0 = 1
                //1 = 2
                //2 = 4
                //3 = 8
                //4 = 16
                //5 = 32
                long val = (long)settingValueDecimalFormat;
                // The decimal is truncated first, so 2.9 is treated as 2. The stored 3-bit code n
                // stands for a divider of 2^n, for n from 0 to 5.
                switch (val)
                {
                    case 1:
                        newSettingValueRegFormat = 0;
                        break;
                    case 2:
                        newSettingValueRegFormat = 1;
                        break;
                    case 4:
                        newSettingValueRegFormat = 2;
                        break;
                    case 8:
                        newSettingValueRegFormat = 3;
                        break;
                    case 16:
                        newSettingValueRegFormat = 4;
                        break;
                    case 32:
                        newSettingValueRegFormat = 5;
                        break;
                    default:
                        throw new ArgumentOutOfRangeException(settingName, "The 'P' divider value is not 1, 2, 4, 8, 16, or 32. attempted value = " + val.ToString() + " attempted setting = " + settingName);
                }
                base.WriteSetting(settingName, newSettingValueRegFormat);
            }
            else
            {
                base.WriteSetting(settingName, (long)settingValueDecimalFormat);
            }
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="settingName"></param>
        /// <returns></returns>
        public override decimal ReadSettingDecimalFormat(string settingName)
        {
            string setting = settingName.ToLower();

            if (setting.Equals("xo_refpdivratio") || setting.Equals("refp1div") || setting.Equals("xo_fbpdivratio") ||
                setting.Equals("fbp2div") || setting.Equals("drv_div0") || setting.Equals("r0div") ||
                setting.Equals("drv_div1") || setting.Equals("r1div") || setting.Equals("drv_div2") ||
                setting.Equals("r2div") || setting.Equals("drv_div3") || setting.Equals("r3div"))
            {
                long settingValueRegFormat = base.ReadSetting(settingName);
                //handle all situtations also blocking the P divider values not in the correct format.
                decimal settingNameValueDecimalFormat = 2;
                // Only codes 0 to 5 are defined. Any other stored code throws instead of returning
                // a divider.
                switch (settingValueRegFormat)
                {
                    case 0:
                        settingNameValueDecimalFormat = 1;
                        break;
                    case 1:
                        settingNameValueDecimalFormat = 2;
                        break;
                    case 2:
                        settingNameValueDecimalFormat = 4;
                        break;
                    case 3:
                        settingNameValueDecimalFormat = 8;
                        break;
                    case 4:
                        settingNameValueDecimalFormat = 16;
                        break;
                    case 5:
                        settingNameValueDecimalFormat = 32;
                        break;
                    default:
                        throw new ArgumentOutOfRangeException(settingName, "The 'P' divider value is not 1, 2, 4, 8, 16, or 32. read value = " + settingValueRegFormat.ToString() + " setting = " + settingName);
                }

                return settingNameValueDecimalFormat;

            }
            else
            {
                return base.ReadSetting(settingName);
            }
        }

        public void WriteSetting(FCSettingType setting, long settingValue)
        {
            base.WriteSetting(FCSettingName.GetSetting(setting), settingValue);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="setting"></param>
        /// <returns></returns>
        public long ReadSetting(FCSettingType setting)
        {
            return base.ReadSetting(FCSettingName.GetSetting(setting));
        }

        /// <summary>
        /// Set the divider fraction on one of the optional inputs for the chip. (ID0-ID3)
        /// </summary>
        /// <remarks>
        /// Note that if IDx = 1 (meaning PLL x 2), then VCO currently needs to be less than or equal to 14 GHz, otherwise VCO must be less than or equal to 12 GHz.
        /// </remarks>
        /// <param name="IDchannel">0, 1, 2, or 3 (which input to set)</param>
        /// <param name="whole">The whole value (IDxP IDxQ IDxD) (4 for example with a numerator and denominator below)</param>
        /// <param name="numerator">The numerator value (IDxP IDxQ IDxD) (0 for example with a whole and denominator)</param>
        /// <param name="denominator">The denominator value (IDxP IDxQ IDxD) (1 for example with a whole and numerator)</param>
        public void SetID(byte IDchannel, long whole, long numerator, long denominator)
        {
            if (IDchannel > 3)
                throw new ArgumentOutOfRangeException("ID channel", "The ID channel can only be 0, 1, 2, or 3. attempted channel = " + IDchannel.ToString());


            long intdiv, res, n;

            if (whole < 0 || numerator < 0 || denominator < 0)
                throw new ArgumentOutOfRangeException("divider value", "The ID fraction cannot have parts less than zero. whole = " + whole.ToString() + " numerator = " + numerator.ToString() + " denominator = " + denominator.ToString());

            // 0 + 0/1 is treated as "not used" and writes all zeros. Through the formula it would
            // give intdiv = -512.
            if (whole == 0 && numerator == 0 && denominator == 1)
            {
                intdiv = 0;
                res = 0;
                n = 0;
            }
            else
            {
                long w = whole;
                long num = numerator;
                long den = denominator;

                // The value written is 128 times the ratio, stored as intdiv + 512 plus the
                // remainder res over n. For 5 + 1/3: (15 + 1) * 128 = 2048, and 2048 / 3 = 682.67,
                // giving intdiv 682 - 512 = 170, res 2048 % 3 = 2 and n = 3. Check: 682 + 2/3 =
                // 128 * 5.333.
                intdiv = (long)Math.Floor(((w * den + num) * 128.0) / (double)den) - 512;
                res = (long)Math.Floor(((w * den + num) * 128.0)) % den;
                n = den;
            }

            // Si5338 names the fields U<n>_IntDiv/_Res/_N. Si5338all names them
            // CLK<n>_IntDiv/_NUM/_DEN. The values are the same.
            if (_chipType == ChipTypeOption.Si5338)
            {
                this.WriteSetting("U" + IDchannel.ToString() + "_IntDiv", intdiv);
                this.WriteSetting("U" + IDchannel.ToString() + "_Res", res);
                this.WriteSetting("U" + IDchannel.ToString() + "_N", n);
            }
            else
            {
                this.WriteSetting("CLK" + IDchannel.ToString() + "_IntDiv", intdiv);
                this.WriteSetting("CLK" + IDchannel.ToString() + "_NUM", res);
                this.WriteSetting("CLK" + IDchannel.ToString() + "_DEN", n);
            }

            // Bypass is enabled only for exact integer dividers of 4 or 6. Any fraction, or any
            // other whole value, clears it.
            if (whole == 4 || whole == 6)
            {
                if ((numerator == 0))
                {
                    this.WriteSetting("ID_PIBYPASS" + IDchannel.ToString(), 1);
                }
                else
                {
                    this.WriteSetting("ID_PIBYPASS" + IDchannel.ToString(), 0);
                }
            }
            else
            {
                this.WriteSetting("ID_PIBYPASS" + IDchannel.ToString(), 0);
            }
        }

        /// <summary>
        /// Setting 
        /// </summary>
        /// <param name="whole">The whole value (IDxP IDxQ IDxD) (4 for example with a numerator and denominator below)</param>
        /// <param name="numerator">The numerator value (IDxP IDxQ IDxD) (0 for example with a whole and denominator)</param>
        /// <param name="denominator">The denominator value (IDxP IDxQ IDxD) (1 for example with a whole and numerator)</param>
        public void SetIDFB(ulong whole, ulong numerator, ulong denominator)
        {
            ulong intdiv, res, n;
            if (whole < 0 || numerator < 0 || denominator < 0)
                throw new ArgumentOutOfRangeException("divider value", "The IDFB fraction cannot have parts less than zero. whole = " + whole.ToString() + " numerator = " + numerator.ToString() + " denominator = " + denominator.ToString());

            if (whole == 0 && numerator == 0 && denominator == 1)
            {
                intdiv = 0;
                res = 0;
                n = 0;
            }
            else
            {
                ulong w = whole;
                ulong num = numerator;
                ulong den = denominator;
                intdiv = (ulong)Math.Floor(((w * den + num) * 128.0) / (double)den) - 512;
                res = (ulong)Math.Floor(((w * den + num) * 128.0)) % den;
                n = den;
            }
            this.WriteSetting(FCSettingType.FB_INTDIV, (long)intdiv);

            if (_chipType == ChipTypeOption.Si5338)
            {
                this.WriteSetting(FCSettingType.FB_RES, (long)res);
                this.WriteSetting(FCSettingType.FB_N, (long)n);
            }
            else
            {
                this.WriteSetting(FCSettingType.FB_NUM, (long)res);
                this.WriteSetting(FCSettingType.FB_DEN, (long)n);
            }
        }

        /// <summary>
        /// Set the input crystal frequency of the Si5338 with a valid value in the RevB FCB.
        /// </summary>
        /// <param name="inputFreqHz">Input XO frequency in Hertz (8-30 MHz)</param>
        public void SetXoRate(double inputFreqHz)
        {
            byte setting = 0;
            // The ranges share their end points and the first match wins. For example, exactly 11
            // MHz gives 0 and exactly 19 MHz gives 1.
            if (inputFreqHz >= 8.0e6 && inputFreqHz <= 11.0e6)
                setting = 0;
            else if (inputFreqHz >= 11.0e6 && inputFreqHz <= 19.0e6)
                setting = 1;
            else if (inputFreqHz >= 19.0e6 && inputFreqHz <= 26.0e6)
                setting = 2;
            else if (inputFreqHz >= 26.0e6 && inputFreqHz <= 30.0e6)
                setting = 3;
            else
                throw new ArgumentOutOfRangeException("inputFreqHz", "The input frequency for setting the rate of the crystal in the device is out of range.");

            // Only Si5338 and Si5338all have a field for this. For any other chip type, nothing is
            // written.
            if (_chipType == ChipTypeOption.Si5338)
            {
                this.WriteSetting(FCSettingType.XO_RATE, setting);
            }
            else if (_chipType == ChipTypeOption.Si5338all)
            {
                this.WriteSetting(FCSettingType.XTAL_FREQ, setting);
            }
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="name"></param>
        /// <param name="function"></param>
        public void SetSi5335PinOut(Si5335PinName name, Si5335PinFunction function)
        {
            byte settingFunction = (byte)function;
            byte register = 0;
            byte mask = 0;
            // A name outside the cases leaves register 0 and mask 0, so the read-modify-write puts
            // back register 0's own value unchanged.
            switch (name)
            {
                case Si5335PinName.P1:
                    register = 0x0C;
                    mask = 0x0F;
                    break;
                case Si5335PinName.P2:
                    register = 0x0C;
                    mask = 0xF0;
                    // Pins on the high nibble get the 4-bit function code shifted into bits 7:4 so
                    // the mask keeps the neighbouring pin.
                    settingFunction = (byte)(settingFunction << 4);
                    break;
                case Si5335PinName.P3:
                    register = 0x0D;
                    mask = 0x0F;
                    break;
                case Si5335PinName.P4:
                    register = 0x0D;
                    mask = 0xF0;
                    settingFunction = (byte)(settingFunction << 4);
                    break;
                case Si5335PinName.P5:
                    register = 0xEA;
                    mask = 0x0F;
                    break;
                case Si5335PinName.P6:
                    register = 0xEA;
                    mask = 0xF0;
                    settingFunction = (byte)(settingFunction << 4);
                    break;
            }

            // P5 and P6 are set in their own register first. When they are used, the register
            // address is written to 0x0E and then the same nibble is set in 0x0F. The 0x0E write
            // must come before the 0x0F write.
            if ((name == Si5335PinName.P5) || (name == Si5335PinName.P6))
            {//the spread spectrum pins require two registers to be programmed correctly
                this.ReadModifyWrite(register, settingFunction, mask);
                if (function != Si5335PinFunction.Unused)
                {//the spread spectrum pins need to be configured in two steps, defaulting to off
                    this.WriteRegister(0x0E, register);
                    this.ReadModifyWrite(0x0F, settingFunction, mask);
                }
            }
            else
            {
                this.ReadModifyWrite(register, settingFunction, mask);
            }            
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="name"></param>
        /// <param name="function"></param>
        public void SetSi5355PinOut(Si5355PinName name, Si5355PinFunction function)
        {
            byte settingFunction = (byte)function;
            byte register = 0;
            byte mask = 0;
            // The order here differs from Si5335: PIO1 is register 0x0D and PIO2/PIO3 share 0x0C.
            // The enum values play no part in the mapping.
            switch (name)
            {
                case Si5355PinName.PIO1:
                    register = 0x0D;
                    mask = 0x0F;
                    break;
                case Si5355PinName.PIO2:
                    register = 0x0C;
                    mask = 0x0F;
                    break;
                case Si5355PinName.PIO3:
                    register = 0x0C;
                    mask = 0xF0;
                    settingFunction = (byte)(settingFunction << 4);
                   break;
                case Si5355PinName.PIO4:
                    register = 0xEA;
                    mask = 0x0F;
                    break;
                case Si5355PinName.PIO5:
                    register = 0xEA;
                    mask = 0xF0;
                    settingFunction = (byte)(settingFunction << 4);
                    break;
            }

            if ((name == Si5355PinName.PIO4) || (name == Si5355PinName.PIO5))
            {//the spread spectrum pins require two registers to be programmed correctly
                this.ReadModifyWrite(register, settingFunction, mask);
                if (function != Si5355PinFunction.NoConnect)
                {//the spread spectrum pins need to be configured in two steps, defaulting to off
                    this.WriteRegister(0x0E, register);
                    this.ReadModifyWrite(0x0F, settingFunction, mask);
                }
            }
            else
            {
                this.ReadModifyWrite(register, settingFunction, mask);
            }
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="enable"></param>
        public void EnableDriver(byte channel, bool enable)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel", "The channel number must be 0, 1, 2, or 3. attempted channel = " + channel.ToString());
            // Both fields are active-high disables, so enabling a driver writes 0 and disabling
            // writes 1.
            byte setting = 1;
            if (enable)
                setting = 0;

            this.WriteSetting("DRV_PDN" + channel.ToString(), (long)setting);
            this.WriteSetting("OEB_" + channel.ToString(), (long)setting);
        }

        /// <summary>
        /// Set the Mux_Out settings for a given channel. Valid values for the channel are 0-3. The regVal is valid according to the coding in the C code, possibly: 0, 8, 9, or 10.
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="regVal"></param>
        public void SetOutputChannelMux(byte channel, byte regVal)
        {
            // Si5338 names the field XO_MUXBUF<n> and Si5338all names it MUXCLK<n>. The channel is
            // not range-checked here.
            if (_chipType == ChipTypeOption.Si5338)            
                this.WriteSetting("XO_MUXBUF" + channel.ToString(), (long)regVal);
            else
                this.WriteSetting("MUXCLK" + channel.ToString(), (long)regVal);
        }


        /// <summary>
        /// Use this method to configure the spread spectrum for center mode spread with rev B of the software. This release of the software does not support newer Silicon that requires the updated generated profiles to be used.
        /// 
        /// The recommended usage is to call this version of the function and act based on the resulting residual error.
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. The output of the multisynth. The channel number/letter does not have any relevance to the product numbers/letters.</param>
        /// <param name="spreadRate">The percent of the desired frequency spread. 0.25 is equal to 0.25% spread. 0.65 is equal to 0.65% spread. Possible values could be 0.25 to 2.5% in steps of 0.05%.</param>
        /// <param name="modulationRateHz">30,000 Hz to 31,500 Hz of modulation is required. Note that very small un-updated devices can only support a slightly different rate.</param>
        /// <param name="numberOfClocksPerStep">The higher the number of clocks per step, the lower the effect on any associated data or clock timing. The recommended value is 8. (from 2 to 64)</param>
        /// <param name="direction">In a Center style spread, the value is set to be + and - from the desired output frequency. Applying the same value to the singular smaller divider.</param>
        /// <param name="outputFreqOfMultisynth">The output frequency of the multisynth.</param>
        /// <param name="multisynth">The value of the multisynth needed to generate the spread spectrum profile</param>
        /// <returns></returns>
        public FrequencyPlanner.RationalFraction SetSpreadSpectrumCenterModeRevB(byte channel, double spreadRate, double modulationRateHz, int numberOfClocksPerStep, SpreadDirection direction, FrequencyPlanner.RationalFraction outputFreqOfMultisynth, FrequencyPlanner.RationalFraction multisynth)
        {
            if (direction != SpreadDirection.Center)
                throw new ArgumentOutOfRangeException("direction", "This rev B spread calculation can only be used for center spread");

            // 1.0 + 0.01 * (spreadRate * 100) reduces to 1 + spreadRate. With spreadRate 0.005, a
            // 100 MHz output becomes 100.5 MHz and a multisynth of 10 becomes about 9.9502. The
            // output is raised by the spread amount so a down spread of twice that width is
            // centred on the original frequency.
            FrequencyPlanner.RationalFraction newOutputFreq = outputFreqOfMultisynth * new FrequencyPlanner.RationalFraction(1.0 + 0.01 * (spreadRate * 100));
            FrequencyPlanner.RationalFraction newMultisynth = multisynth / new FrequencyPlanner.RationalFraction(1.0 + 0.01 * (spreadRate * 100));
            double SSCdelta = spreadRate * 2; // Doubles spread percent to ensure the same frequency dev after the calculation division by 2 is performed.

            // SetID must run before SetSpreadSpectrum. SetID sets ID_PIBYPASS to 1 for an integer
            // 4 or 6 divider, and SetSpreadSpectrum clears it again when spread is on. If the two
            // calls are swapped, the bypass can end up set while spread is active.
            this.SetID(channel, (long)newMultisynth.w, (long)newMultisynth.n, (long)newMultisynth.d);
            // Centre spread is programmed here as a down spread from the raised frequency with the
            // doubled rate. The caller must use the returned multisynth, not the one passed in,
            // because it is the value that was written.
            this.SetSpreadSpectrum(channel, SSCdelta, modulationRateHz, numberOfClocksPerStep, SpreadDirection.Down, newOutputFreq, newMultisynth);

            return newMultisynth;
        }
        
        /// <summary>
        /// Use this method to configure the spread spectrum for down, up, or center exclusively. The center version of this function is officially tested and updated as of 7-23-2013.
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. The output of the multisynth. The channel number/letter does not have any relevance to the product numbers/letters.</param>
        /// <param name="spreadRate">The percent of the desired frequency spread. 0.25 is equal to 0.25% spread. 0.65 is equal to 0.65% spread. Possible values could be 0.25 to 2.5% in steps of 0.05%.</param>
        /// <param name="modulationRateHz">30,000 Hz to 31,500 Hz of modulation is required. Note that very small un-updated devices can only support a slightly different rate.</param>
        /// <param name="numberOfClocksPerStep">The higher the number of clocks per step, the lower the effect on any associated data or clock timing. The recommended value is 8. (from 2 to 64)</param>
        /// <param name="direction">Whether the user wants to spread the clock down below the original frequency, up above the original, or center it around the original frequency.</param>
        /// <param name="outputFreqOfMultisynth">The output frequency of the multisynth.</param>
        /// <param name="multisynth">The value of the multisynth needed to generate the spread spectrum profile</param>
        public void SetSpreadSpectrum(byte channel, double spreadRate, double modulationRateHz, int numberOfClocksPerStep, SpreadDirection direction, FrequencyPlanner.RationalFraction outputFreqOfMultisynth, FrequencyPlanner.RationalFraction multisynth)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "SetSpreadSpectrum: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            ulong NU_int = 0, NU_num = 0, NU_den = 1, ND_int = 0, ND_num = 0, ND_den = 1;
            byte sscModeFRegister = 0;
            int N_step = 319; //defult number of spread spectrum steps at 793 Hz. A spread spectrum modulation rate of 31.5 kHz or 793 kHz.
            UInt64 ConstMax = 0x7FFF;

            FrequencyPlanner.RationalFraction ND = new FrequencyPlanner.RationalFraction();
            FrequencyPlanner.RationalFraction NU = new FrequencyPlanner.RationalFraction();
            //INT: Each step of integer increments down spread size = (0.64*Fout)/(N*Fal)

            //FRAC: Optimal step size calculation with 32767 referencing the number in the denominator.
            //Frac = stepSize: Each step of ND.n increments down spread size = (multisynth*64*fractional spread)/(32767-fractional_spreadValue)/N_step
            //Frac = stepSize: Each step of NU.n increments up spread size = (multisynth*64*fractional spread)/(32767+fractional_spreadValue)/N_step

            //If power on default values are selected, please provide the same register map values as power on default. spreadRate will be 0.0, direction will be off.
            if (direction != SpreadDirection.Off)
            {
                try
                {
                    // The integer cast truncates the step count. For example, 100 MHz / (31,500 Hz
                    // * 8 clocks * 4) = 99.2, which is written as 99 steps.
                    // ReadSpreadSpectrumModulationRate inverts this formula.
                    N_step = (int)(outputFreqOfMultisynth.ConvertToDouble() / (modulationRateHz * numberOfClocksPerStep * 4));
                    
                    FrequencyPlanner.RationalFraction spreadPercentFraction = new FrequencyPlanner.RationalFraction(spreadRate);
                    FrequencyPlanner.RationalFraction nStepsFraction = new FrequencyPlanner.RationalFraction(N_step);
                    FrequencyPlanner.RationalFraction oneFraction = new FrequencyPlanner.RationalFraction(1);

                    if (direction == SpreadDirection.Center)
                    {
                        // Centre mode scales by 128 instead of 64 and fills both the down (1 - s)
                        // and up (1 + s) step sizes. Down fills only ND, and Up fills only NU. The
                        // mode codes 1, 3 and 2 written below equal the SpreadDirection values
                        // that ReadSpreadSpectrumDirection decodes.
                        ND = multisynth * new FrequencyPlanner.RationalFraction(128) * spreadPercentFraction / (oneFraction - spreadPercentFraction) / nStepsFraction;
                        NU = multisynth * new FrequencyPlanner.RationalFraction(128) * spreadPercentFraction / (spreadPercentFraction + oneFraction) / nStepsFraction;
                        ND_int = ND.w; ND_num = ND.n; ND_den = ND.d;
                        NU_int = NU.w; NU_num = NU.n; NU_den = NU.d;
                        sscModeFRegister = 1;
                    }
                    else if (direction == SpreadDirection.Down)
                    {
                        ND = multisynth * new FrequencyPlanner.RationalFraction(64) * spreadPercentFraction / (oneFraction - spreadPercentFraction) / nStepsFraction;
                        ND_int = ND.w; ND_num = ND.n; ND_den = ND.d;
                        NU_int = 0; NU_num = 0; NU_den = 1;
                        sscModeFRegister = 3;
                    }
                    else if (direction == SpreadDirection.Up)
                    {
                        NU = multisynth * new FrequencyPlanner.RationalFraction(64) * spreadPercentFraction / (spreadPercentFraction + oneFraction) / nStepsFraction;
                        ND_int = 0; ND_num = 0; ND_den = 1;
                        NU_int = NU.w; NU_num = NU.n; NU_den = NU.d;
                        sscModeFRegister = 2;
                    }
                }
                catch (Exception ex)
                {
                    throw new DUTException("Cannot complete the spread spectrum related calculations. No changes have been made to the register map. " + ex.Message + ex.StackTrace);
                }

                //Keep the key calculations within the range of 16-bit register values as necessary. This is a procedure defined in the AN415 document.
                while (ND_num > ConstMax || ND_den > ConstMax)
                {
                    // Both parts shift right by two bits (divide by 4) together, so their ratio is
                    // kept only approximately. For example, 40000/50000 becomes 10000/12500. The
                    // loop repeats until both are at most 0x7FFF. The integer part is never
                    // changed.
                    ND_num = ND_num >> 2;
                    ND_den = ND_den >> 2;
                    // A numerator of zero would program a zero fractional step, so the reduction
                    // stops with an error. Nothing has been written to the registers at this
                    // point.
                    if (ND_num == 0)
                    {
                        throw new DUTException("Cannot reduce the down spread step size any more. Please contact Contoso Devices for assistance.");
                    }
                }
                while (NU_num > ConstMax || NU_den > ConstMax)
                {
                    NU_num >>= 2;
                    NU_den >>= 2;
                    if (NU_num == 0)
                    {
                        throw new DUTException("Cannot reduce the up spread step size any more. Please contact Contoso Devices for assistance.");
                    }
                }

                // The clocks-per-step field stores the count minus one. The readers add 1 back, so
                // a requested 8 is stored as 7.
                numberOfClocksPerStep--;
            }
            else
            {
                numberOfClocksPerStep = 0; //sets reg SSCnC[21:16] to zero.
            }
            try
            {
                // Channel 4 passes the range check but writes nothing, so for that channel the
                // call has no effect on the registers.
                if (channel != 4)
                {
                    // These two fields are written before PAGEBIT is raised. The step-size,
                    // step-count and clock fields below are written with PAGEBIT = 1, and PAGEBIT
                    // is then returned to 0. If any write between the two PAGEBIT writes throws,
                    // PAGEBIT is left at 1.
                    this.WriteSetting("U" + channel.ToString() + "_ssc_nvm", 0);
                    this.WriteSetting("U" + channel.ToString() + "_sscMode", sscModeFRegister);
                    this.WriteSetting(FCSettingType.PAGEBIT, 1);
                    this.WriteSetting("U" + channel.ToString() + "_sscUpStepSizeRes", (long)NU_num);
                    this.WriteSetting("U" + channel.ToString() + "_sscUpStepSizeN", (long)NU_den);
                    this.WriteSetting("U" + channel.ToString() + "_sscUpStepSizeI", (long)NU_int);
                    this.WriteSetting("U" + channel.ToString() + "_sscNstep", N_step);
                    //This makes the arbitrary number of clocks per step selection change, but for these two parameters in particular it is exceedingly difficult to get the N_step combined with the N_Clock value to even step the STD more or less than 1 is then to split it to be used in exactly this way..
                    this.WriteSetting("U" + channel.ToString() + "_sscDnStepSizeRes", (long)ND_num);
                    this.WriteSetting("U" + channel.ToString() + "_sscDnStepSizeN", (long)ND_den);
                    this.WriteSetting("U" + channel.ToString() + "_sscDnStepSizeI", (long)ND_int);
                    this.WriteSetting("U" + channel.ToString() + "_sscNclock", numberOfClocksPerStep);
                    this.WriteSetting(FCSettingType.PAGEBIT, 0);
                    if (direction != SpreadDirection.Off)
                    {
                        // The spread fields only apply with the phase-interpolator bypass off,
                        // which SetID may have turned on for an integer 4 or 6 divider.
                        this.WriteSetting("id_pibypass" + channel.ToString(), 0);
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot complete writing out the desired spread spectrum profile to the register map. PAGEBIT may equal one. " + ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Use this method to set the Spread Spectrum parameters to be used in the NVM profile to be burned. This program mimics the XTAL5 line 119: SET_SSC_PARAMS(179,0, 3.0 ,0.0065);
        /// </summary>
        /// <param name="outputFreqOfMultisynth"></param>
        /// <param name="multisynth"></param>
        /// <param name="spreadRate"></param>
        /// <returns>Whether the desired SSC parameters were available given the frequencies requested</returns>
        public bool SetSpreadSpectrumNVM(FrequencyPlanner.RationalFraction outputFreqOfMultisynth, FrequencyPlanner.RationalFraction multisynth, double spreadRate)
        {
            double sscFreq = 0;
            return this.SetSpreadSpectrumNVM(outputFreqOfMultisynth, multisynth, spreadRate, ref sscFreq);
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="outputFreqOfMultisynth"></param>
        /// <param name="multisynth"></param>
        /// <param name="spreadRate"></param>
        /// <param name="sscFreq">Ratio of output frequency and frequency in memory device</param>
        /// <returns></returns>
        public bool SetSpreadSpectrumNVM(FrequencyPlanner.RationalFraction outputFreqOfMultisynth, FrequencyPlanner.RationalFraction multisynth, double spreadRate, ref double sscFreq)
        {
            ulong ND_int = 0, ND_num = 0, ND_den = 0;
            bool framesSuccess = true;
            int N_step = 793;
            // The step count is fixed at 793 for the NVM profile, so the modulation rate follows
            // from the output alone. For example, 100 MHz / 793 / 4 ≈ 31,526 Hz.
            sscFreq = outputFreqOfMultisynth.ConvertToDouble() / N_step / 4;
            UInt64 ConstMax = 0x7FFF;


            // This truncates toward zero rather than rounding. For example, 0.00659 becomes
            // 0.0065.
            spreadRate = (int)(spreadRate * 10000) / 10000.0; //Truncate to 4 decimal places.
            try
            {
                FrequencyPlanner.RationalFraction spreadPercentFraction = new FrequencyPlanner.RationalFraction(spreadRate);
                FrequencyPlanner.RationalFraction nStepsFraction = new FrequencyPlanner.RationalFraction(N_step);
                FrequencyPlanner.RationalFraction oneFraction = new FrequencyPlanner.RationalFraction(1);
                FrequencyPlanner.RationalFraction ND = multisynth * new FrequencyPlanner.RationalFraction(64) * spreadPercentFraction / (oneFraction - spreadPercentFraction) / nStepsFraction;

                ND_int = ND.w; ND_num = ND.n; ND_den = ND.d;

                // Only the fractional part has NVM fields (STD_SSCDNSTEPSIZERES/N). A step with a
                // nonzero integer part cannot be stored, so it is rejected before anything is
                // written.
                if (ND_int > 0)
                {
                    framesSuccess = false;
                    throw new DUTException("This spread spectrum NVM profile is too large for the registers. Check that the output frequency and the Multisynth value.");
                }

            }
            catch (Exception ex)
            {
                framesSuccess = false;
                throw new DUTException("Cannot complete the spread spectrum related calculations. No changes have been made to the register map. " + ex.Message + ex.StackTrace);
            }

            //Keep the key calculations within the range of 16-bit register values as necessary. This is a procedure defined in the AN415 document.
            while (ND_num > ConstMax || ND_den > ConstMax)
            {
                ND_num = ND_num >> 2;
                ND_den = ND_den >> 2;
                if (ND_num == 0)
                {
                    framesSuccess = false;
                    throw new DUTException("Cannot reduce the down spread step size any more.");
                }

            }

            if (!framesSuccess)
                return false;

            try
            {
                this.WriteSetting(FCSettingType.STD_SSCDNSTEPSIZERES, (long)ND_num);
                this.WriteSetting(FCSettingType.STD_SSCDNSTEPSIZEN, (long)ND_den);
                // The bypass is cleared on ID channel 0 only, whatever output the profile is meant
                // for.
                this.WriteSetting("id_pibypass0", 0);
            }
            catch (Exception ex)
            {
                framesSuccess = false;
                throw new DUTException("Cannot complete writing out the desired spread spectrum profile to the register map. PAGEBIT may equal one. " + ex.Message + ex.StackTrace);
            }
            return framesSuccess;
        }
        /// <summary>
        /// This read out the current register map settings for one channel only.
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3</param>
        /// <param name="outputFrequencyHz">The output frequency of the multisynth.</param>
        public double ReadSpreadSpectrumModulationRate(byte channel, double outputFrequencyHz)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "ReadSpreadSpectrumModulationRate: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            int clocksPerStep = 0;
            int totalSpreadSpectrumSteps = 0;
            //readback values are not calculated, read back directly from the register map.
            try
            {
                // The spread step fields are read on the PAGEBIT = 1 page, and PAGEBIT is put back
                // to 0 afterwards.
                this.WriteSetting(FCSettingType.PAGEBIT, 1);
                if (channel != 4)
                {
                    // The stored clocks-per-step value is one less than the count (see
                    // SetSpreadSpectrum), hence the +1.
                    clocksPerStep = (int)this.ReadSetting("U" + channel.ToString() + "_sscNclock") + 1;
                    totalSpreadSpectrumSteps = (int)this.ReadSetting("U" + channel.ToString() + "_sscNstep");
                }
                this.WriteSetting(FCSettingType.PAGEBIT, 0);
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot complete reading the desired spread spectrum modulation rate from the register map. PAGEBIT may equal one. " + ex.Message + ex.StackTrace);
            }

            try
            {
                // For channel 4 both counts stay 0. Since this is double division, the result is
                // infinity rather than an exception, and the catch is not reached.
                return outputFrequencyHz / (double)(totalSpreadSpectrumSteps * clocksPerStep * 4);
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot calculate the spread spectrum modulation rate from the register map. " + ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Read the spread spectrum direction, center, up, down, or off, from the register map. This has only been tested with the center settings.
        /// </summary>
        /// <param name="channel">0, 1, or 2. (3 is fb)</param>
        /// <returns>Up, down, or center</returns>
        public SpreadDirection ReadSpreadSpectrumDirection(byte channel)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "ReadSpreadSpectrumDirection: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            byte sscMode = 0;
            try
            {
                // Channel 4 reads the feedback divider's mode field. Channels 0 to 3 read
                // U<n>_sscMode.
                if (channel == 4)
                {
                    sscMode = (byte)this.ReadSetting(FCSettingType.FB_SSCMODE);
                }
                else
                {
                    sscMode = (byte)this.ReadSetting("U" + channel.ToString() + "_sscMode");
                }
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot read the spread spectrum mode from the register map. " + ex.Message + ex.StackTrace);
            }

            // The codes match the SpreadDirection values: 0 Off, 1 Center, 2 Up, 3 Down.
            if (sscMode == 0)
                return SpreadDirection.Off;
            else if (sscMode == 1)
                return SpreadDirection.Center;
            else if (sscMode == 2)
                return SpreadDirection.Up;
            else if (sscMode == 3)
                return SpreadDirection.Down;
            else
                throw new ArgumentOutOfRangeException("spread direction", "The value returned from the device for the spread direction is invalid. value = " + sscMode.ToString());

        }

        /// <summary>
        /// Is the desired output going to be spread spectrum?
        /// </summary>
        /// <param name="channel">U0 - U1 and FB are the valid values.</param>
        /// <returns>True if the profile is set to use NVM for ssc.</returns>
        public bool IsSSCNVMEnabled(byte channel)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "IsSSCNVMEnabled: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            byte enabled = 0;
            try
            {
                // Channel 4 has no SSC_NVM field and always reports false.
                if (channel != 4)
                {
                    enabled = (byte)this.ReadSetting("U" + channel.ToString() + "_SSC_NVM");
                }
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot read the spread spectrum NVM setting from the register map. " + ex.Message + ex.StackTrace);
            }

            return enabled == 1;
        }


        /// <summary>
        /// Configure the spread rate for the clock. This has only been tested with the center settings.
        /// </summary>
        /// <param name="channel">0, 1, or 2. (3 is fb)</param>
        /// <param name="direction">Up, down, or center.</param>
        /// <param name="multisynthValue">The value of the multisynth connected to the NCO.</param>
        /// <param name="useNVM">Is the profile downloaded in the device's non-volatile memory? If true then it will use the memory when looking for the spread reg values, otherwise the registers are pulled from the device.</param>
        /// <returns></returns>
        public double ReadSpreadSpectrumSpreadRate(byte channel, SpreadDirection direction, FrequencyPlanner.RationalFraction multisynthValue, bool useNVM)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "ReadSpreadSpectrumSpreadRate: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            int upStepSizeInt = 0;
            int upStepSizeNum = 0;
            int upStepSizeDen = 0;
            int downStepSizeInt = 0;
            int downStepSizeNum = 0;
            int downStepSizeDen = 0;
            int nMinus1Step = 0;
            FrequencyPlanner.RationalFraction upStepFraction = null;
            FrequencyPlanner.RationalFraction downStepFraction = null;
            FrequencyPlanner.RationalFraction nStepFraction = null;
            FrequencyPlanner.RationalFraction spreadRateFraction = null;
            FrequencyPlanner.RationalFraction oneFraction = new FrequencyPlanner.RationalFraction(1);

            //readback values are not calculated, read back directly from the register map.
            try
            {
                if (useNVM)
                {
                    // The NVM profile holds only the fractional down step, so the integer parts
                    // stay 0. The step count 793 and the Down direction match what
                    // SetSpreadSpectrumNVM writes.
                    downStepSizeNum = (int)this.ReadSetting(FCSettingType.STD_SSCDNSTEPSIZERES);
                    downStepSizeDen = (int)this.ReadSetting(FCSettingType.STD_SSCDNSTEPSIZEN);
                    nMinus1Step = 793; //Currently to optimize the NVM possible time allocations have selected this as the way to ensure we do not exceed the MULTISYNTH divider.
                    //Note that if this is false, and we are writing to the NVM then this will trip due to the dividers not remaining the same.
                    direction = SpreadDirection.Down;
                }
                else
                {
                    // The step fields are on the page selected by PAGEBIT = 1. PAGEBIT must go
                    // back to 0 before any other register access.
                    this.WriteSetting(FCSettingType.PAGEBIT, 1);

                    if (channel != 4)
                    {
                        upStepSizeNum = (int)this.ReadSetting("U" + channel.ToString() + "_sscUpStepSizeRes");
                        upStepSizeDen = (int)this.ReadSetting("U" + channel.ToString() + "_sscUpStepSizeN");
                        upStepSizeInt = (int)this.ReadSetting("U" + channel.ToString() + "_sscUpStepSizeI");
                        downStepSizeNum = (int)this.ReadSetting("U" + channel.ToString() + "_sscDnStepSizeRes");
                        downStepSizeDen = (int)this.ReadSetting("U" + channel.ToString() + "_sscDnStepSizeN");
                        downStepSizeInt = (int)this.ReadSetting("U" + channel.ToString() + "_sscDnStepSizeI");
                        nMinus1Step = (int)this.ReadSetting("U" + channel.ToString() + "_sscNstep");
                    }

                    this.WriteSetting(FCSettingType.PAGEBIT, 0);

                }
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot complete reading the desired spread spectrum profile from the register map. PAGEBIT may equal one. " + ex.Message + ex.StackTrace);
            }

            try
            {
                upStepFraction = new FrequencyPlanner.RationalFraction(upStepSizeInt) + new FrequencyPlanner.RationalFraction(upStepSizeNum) / new FrequencyPlanner.RationalFraction(upStepSizeDen);
                downStepFraction = new FrequencyPlanner.RationalFraction(downStepSizeInt) + new FrequencyPlanner.RationalFraction(downStepSizeNum) / new FrequencyPlanner.RationalFraction(downStepSizeDen);
                nStepFraction = new FrequencyPlanner.RationalFraction(nMinus1Step);

                if (direction == SpreadDirection.Up)
                {
                    // This inverts the Up formula NU = M * 64 * s / (1 + s) / N. Here x = NU * N /
                    // (M * 64) = s / (1 + s), so s = x / (1 - x).
                    spreadRateFraction = upStepFraction * nStepFraction / multisynthValue / new FrequencyPlanner.RationalFraction(64);
                    double spreadRateFracDouble = (spreadRateFraction / (oneFraction - spreadRateFraction)).ConvertToDouble();
                    return spreadRateFracDouble;
                }
                else if (direction == SpreadDirection.Down)
                {
                    // This inverts the Down formula ND = M * 64 * s / (1 - s) / N. Here x = s / (1
                    // - s), so s = x / (1 + x).
                    spreadRateFraction = downStepFraction * nStepFraction / multisynthValue / new FrequencyPlanner.RationalFraction(64);
                    double spreadRateFracDouble = (spreadRateFraction / (spreadRateFraction + oneFraction)).ConvertToDouble();
                    return spreadRateFracDouble;
                }
                else if (direction == SpreadDirection.Center)
                {
                    spreadRateFraction = upStepFraction * nStepFraction / multisynthValue / new FrequencyPlanner.RationalFraction(128);
                    double spreadRateFracDouble = (spreadRateFraction / (oneFraction - spreadRateFraction)).ConvertToDouble();
                    return spreadRateFracDouble;
                }
                else
                {
                    throw new ArgumentOutOfRangeException("spread direction", "Off is not a valid spread direction when calculating the spread rate.");
                }
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot calculate the spread spectrum spread rate. " + ex.Message + ex.StackTrace);
            }
        }
        /// <summary>
        /// Also known as, and should be called ReadSpreadSpectrumNumberSteps.
        /// </summary>
        /// <param name="channel">0, 1, or 3. (3 is fb)</param>
        /// <returns></returns>
        public int ReadSpreadSpectrumNumberSteps(byte channel)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "ReadSpreadSpectrumNumberSteps: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            int totalSpreadSpectrumSteps = 0;
            try
            {
                this.WriteSetting(FCSettingType.PAGEBIT, 1);
                if (channel != 4)
                {
                    totalSpreadSpectrumSteps = (int)this.ReadSetting("U" + channel.ToString() + "_sscNstep");
                }
                this.WriteSetting(FCSettingType.PAGEBIT, 0);
                return totalSpreadSpectrumSteps + 1;//What the device reads as 793 = 794-1 actual clocks per step.
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot complete reading the desired number of spread spectrum steps from the register map. PAGEBIT may equal one. " + ex.Message + ex.StackTrace);
            }
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="channel">0, 1, or 3. (3 is fb)</param>
        /// <returns></returns>
        public byte ReadSpreadSpectrumNumberClocksPerStep(byte channel)
        {
            if (channel > 4)
                throw new ArgumentOutOfRangeException("channel number", "ReadSpreadSpectrumNumberClocksPerStep: The channel number cannot be larger than 4. attempted = " + channel.ToString());

            byte clocksPerStep = 0;
            try
            {
                this.WriteSetting(FCSettingType.PAGEBIT, 1);
                if (channel != 4)
                {
                    // This adds back the one subtracted on write. Channel 4 returns 0.
                    clocksPerStep = (byte)(this.ReadSetting("U" + channel.ToString() + "_sscnclock") + 1);
                }
                this.WriteSetting(FCSettingType.PAGEBIT, 0);
                return clocksPerStep;
            }
            catch (Exception ex)
            {
                throw new DUTException("Cannot complete reading the desired number of spread spectrum clocks per step from the register map. PAGEBIT may equal one. " + ex.Message + ex.StackTrace);
            }
        }
        /// <summary>
        /// NOTE: This function relies on the DEN register being a read/write in nature. In the version C silicon this is not the case for DEN during Fcal operation.
        /// 
        /// This register field determines the frequency step size as:
        /// freqStep = (freqFrac) x DENSTEP / DENINIT
        /// </summary>
        /// <param name="freqFrac">The freqFrac is a constant that varies with Multisynth divider value.</param>
        /// <param name="channel">Channel can be any number 0-3.</param>
        /// <param name="stepSizeHz">The step is in terms of Hertz.</param>
        /// <param name="dividerID">Can be set based on the return value of the internal multisynth_setup_ex algorithm.</param>
        public void SetFreqStepSize(byte channel, double stepSizeHz, FrequencyPlanner.RationalFraction dividerID, FrequencyPlanner.RationalFraction freqFrac)
        {
            if (channel > 3)
                throw new ArgumentOutOfRangeException("channel number", "SetFreqStepSize: The channel number cannot be larger than 3. attempted = " + channel.ToString());

            ulong int_part, num_part, den_part, denInit, denStep, num_regVal;
            try
            {
                int_part = dividerID.w; num_part = dividerID.n; den_part = dividerID.d;
                // All three values are scaled by 1e6 so the ratio stepSizeHz / freqFrac survives
                // the conversion to integers. For a divider of 10 + 1/4 with freqFrac 1 MHz and a
                // 100 Hz step: DENINIT = 4,000,000, DENSTEP = 400 and NUM = 41,000,000.
                // ReadFreqStepSize then gives 400 * 1e6 / 4e6 = 100 Hz.
                denInit = (ulong)(1000 * 1000) * den_part;
                denStep = (ulong)((double)(1000 * 1000) * ((double)(stepSizeHz / freqFrac.ConvertToDouble())) * den_part);
                num_regVal = (ulong)(1000 * 1000) * (int_part * den_part + num_part);
            }
            catch (Exception ex)
            {
                throw new DUTException("SetFreqStepSize: Cannot complete the conversion. " + ex.Message + ex.StackTrace);
            }
            try
            {
                this.WriteSetting("U" + channel.ToString() + "_DENINIT", (long)denInit);
                this.WriteSetting("U" + channel.ToString() + "_DENSTEP", (long)denStep);
                this.WriteSetting("U" + channel.ToString() + "_NUM", (long)num_regVal);
            }
            catch (CommunicationException ex)
            {
                throw new DUTException("SetFreqStepSize: Cannot set the step size in the chip. " + ex.Message);
            }

            return;
        }
        /// <summary>
        /// Read back the register map value for the phase step in frequency. This function relies on a number of parameters to be provided from the outside, as currently investigated. Note that the FrequencyPlanner.RationalFraction freqFrac should be returned from the freq plan when the multisynth is configured. FrequencyPlanner.RationalFraction freqFrac is listed as a constant that varies with Multisynth divider value in the configurator document.
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. 3 is the FB.</param>
        /// <param name="freqFrac">The variable outputted from a frequency plan. The larger the output frequency = multisynth * input frequency the larger the fraction will be. This value will be used in steps as well, and is especially critical where there are frequency limits to the inputs.</param>
        /// <returns></returns>
        public double ReadFreqStepSize(byte channel, FrequencyPlanner.RationalFraction freqFrac)
        {
            if (channel > 3)
                throw new ArgumentOutOfRangeException("channel number", "ReadFreqStepSize: The channel number cannot be larger than 3. attempted = " + channel.ToString());

            long denInit, denStep;
            double stepSizeHz = 0;
            try
            {
                denInit = (long)this.ReadSetting("U" + channel.ToString() + "_DENINIT");
                denStep = (long)this.ReadSetting("U" + channel.ToString() + "_DENSTEP");
            }
            catch (CommunicationException ex)
            {
                throw new DUTException("ReadFreqStepSize: Cannot read the step size in the chip. " + ex.Message);
            }
            try
            {
                // A DENINIT of zero reads back as a step of 0 Hz instead of dividing by zero.
                if (denInit != 0)
                {
                    stepSizeHz = denStep * freqFrac.ConvertToDouble() / (double)denInit;
                }
                return stepSizeHz;
            }
            catch (Exception ex)
            {
                throw new DUTException("ReadFreqStepSize: Cannot complete the conversion. " + ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Set the initial phase offset that the device starts with per channel. This function is expected to also turn on cascade mode, which is not  unused.
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. 3 is the FB.</param>
        /// <param name="offset_ns">The number of nanoseconds difference between the channel's phase offset and the ID0 setting/natural output.</param>
        /// <param name="fvco_Hz">The FVCO frequency being outputted by the VCO core.</param>
        public void SetPhaseInitialOffset(byte channel, double offset_ns, long fvco_Hz)
        {
            if (channel > 3)
                throw new ArgumentOutOfRangeException("channel number", "SetPhaseInitialOffset: The channel number cannot be larger than 3. attempted = " + channel.ToString());

            int initialOffsetInt, initialOffsetTwosIntCompValue;
            try
            {
                // One count is 1 / (fvco * 128). At fvco = 2.5 GHz that is 3.125 ps, so a 1 ns
                // offset is 320 counts. The (int) cast truncates toward zero.
                double PFDperiod = 1.0 / fvco_Hz / 128.0;
                double initialOffsetDbl = offset_ns / 1000000000.0;
                initialOffsetInt = (int)(initialOffsetDbl / PFDperiod);
                // Negative offsets are stored as 15-bit two's complement. For example, -320
                // becomes 32768 - 320 = 32448.
                initialOffsetTwosIntCompValue = FindTwosComplement(false, 15, initialOffsetInt);
            }
            catch (Exception ex)
            {
                throw new DUTException("SetPhaseInitialOffset: Cannot complete the conversion. " + ex.Message + ex.StackTrace);
            }

            try
            {
                // Si5338 uses U<n>_PHASEOFFSET and Si5338all uses CLK<n>_PHASEOFFSET. The same
                // split applies to the phase step fields below.
                if (_chipType == ChipTypeOption.Si5338)
                {
                    this.WriteSetting("U" + channel.ToString() + "_PHASEOFFSET", initialOffsetTwosIntCompValue);
                }
                else
                {
                    this.WriteSetting("CLK" + channel.ToString() + "_PHASEOFFSET", initialOffsetTwosIntCompValue);
                }
            }
            catch (CommunicationException ex)
            {
                throw new DUTException("SetPhaseInitialOffset: Cannot set the initial phase offset value in the chip. " + ex.Message);
            }

            return;
        }

        /// <summary>
        /// Read back the initial phase offset that the device starts with per channel. 
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. 3 is the FB.</param>
        /// <param name="fvco_Hz">The FVCO frequency being outputted by the VCO core.</param>
        /// <returns>The current initial phase offset of the clock in nanoseconds.</returns>
        public double ReadPhaseInitialOffset(byte channel, long fvco_Hz)
        {
            if (channel > 3)
                throw new ArgumentOutOfRangeException("channel number", "ReadPhaseInitialOffset: The channel number cannot be larger than 3. attempted = " + channel.ToString());

            int delta_phase_ns;
            long initialOffsetTwosIntCompValue;
            try
            {
                if (_chipType == ChipTypeOption.Si5338)
                {
                    initialOffsetTwosIntCompValue = this.ReadSetting("U" + channel.ToString() + "_PHASEOFFSET");
                }
                else
                {
                    initialOffsetTwosIntCompValue = this.ReadSetting("CLK" + channel.ToString() + "_PHASEOFFSET");
                }
            }
            catch (CommunicationException ex)
            {
                throw new DUTException("ReadPhaseInitialOffset: Cannot read the initial phase offset value from the chip. " + ex.Message);
            }

            try
            {
                double PFDperiod = 1.0 / fvco_Hz / 128.0;
                // A stored value with bit 14 set is negative. For example, 32448 decodes to -320
                // counts, which is -1 ns at 2.5 GHz.
                delta_phase_ns = FindTwosComplement(true, 15, (int)initialOffsetTwosIntCompValue);
                double deltaPhase = PFDperiod * delta_phase_ns;
                return deltaPhase * 1000000000.0;
            }
            catch (Exception ex)
            {
                throw new DUTException("ReadPhaseInitialOffset: Cannot complete the conversion. " + ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Set/write the phase step for the phase generation control block. This code will do a translation of values before being sent to the clock to ensure it generates a valid phase offset.
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. 3 is the FB.</param>
        /// <param name="stepSize_ns">The requested phase step in the units of nanoseconds. Must be a positive value.</param>
        /// <param name="fvco_Hz">The frequency the VCO core is generating in Hertz.</param>
        public void SetPhaseStepSize(byte channel, double stepSize_ns, long fvco_Hz)
        {
            if (channel > 3)
                throw new ArgumentOutOfRangeException("channel number", "SetPhaseStepSize: The channel number cannot be larger than 3. attempted = " + channel.ToString());

            if (stepSize_ns < 0)
                throw new ArgumentOutOfRangeException("phase step size", "SetPhaseStepSize: the step size cannot be a negative number.");

            double PFDperiod;
            double stepSizeSec;
            int stepSizeRegValue;
            try
            {
                PFDperiod = 1.0 / fvco_Hz / 128.0;
                stepSizeSec = stepSize_ns / 1E9;
                // The step size is rounded, not truncated. 0.1 ns at 2.5 GHz gives 0.1e-9 /
                // 3.125e-12 = 32 counts.
                stepSizeRegValue = (int)Math.Round(stepSizeSec / PFDperiod);
            }
            catch (Exception ex)
            {
                throw new DUTException("SetPhaseStepSize: Cannot complete the conversion. " + ex.Message + ex.StackTrace);
            }

            try
            {
                if (_chipType == ChipTypeOption.Si5338)
                {
                    this.WriteSetting("U" + channel.ToString() + "_PHASESTEPSIZE", stepSizeRegValue);
                }
                else
                {
                    this.WriteSetting("CLK" + channel.ToString() + "_PHASESTEPSIZE", stepSizeRegValue);
                }
            }
            catch (CommunicationException ex)
            {
                throw new DUTException("SetPhaseStepSize: Cannot set step size in the chip. " + ex.Message);
            }

            return;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="channel">0, 1, 2, or 3. 3 is the FB.</param>
        /// <param name="fvco_Hz">The frequency the VCO core is generating in Hertz.</param>
        /// <returns></returns>
        public double ReadPhaseStepSize(byte channel, long fvco_Hz)
        {
            if (channel > 3)
                throw new ArgumentOutOfRangeException("channel number", "ReadPhaseStepSize: The channel number cannot be larger than 3. attempted = " + channel.ToString());

            long stepSizeTwosIntCompValue;
            try
            {
                if (_chipType == ChipTypeOption.Si5338)
                {
                    stepSizeTwosIntCompValue = this.ReadSetting("U" + channel.ToString() + "_PHASESTEPSIZE");
                }
                else
                {
                    stepSizeTwosIntCompValue = this.ReadSetting("CLK" + channel.ToString() + "_PHASESTEPSIZE");
                }
            }
            catch (CommunicationException ex)
            {
                throw new DUTException("ReadPhaseStepSize: Cannot read the step size from the chip. " + ex.Message);
            }

            try
            {
                double PFDperiod = 1.0 / fvco_Hz / 128.0;
                // Step sizes are non-negative on write, so the raw value is used with no two's
                // complement decoding.
                double stepSizeSec = PFDperiod * stepSizeTwosIntCompValue;
                return stepSizeSec * 1E9;
            }
            catch (Exception ex)
            {
                throw new DUTException("ReadPhaseStepSize: Cannot complete the conversion. " + ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Issue a soft reset to the chip, either in Si5338 or Si5338all.
        /// </summary>
        public void RunSoftReset()
        {
            // The reset field has a different name on each chip type.
            if (_chipType == ChipTypeOption.Si5338)
            {
                this.WriteSetting(FCSettingType.SOFT_SM_RESET, 1);
            }
            else
            {
                this.WriteSetting(FCSettingType.SOFT_RESET, 1);
            }
            // This gives the reset time to take effect before further accesses.
            Thread.Sleep(10);
        }


        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public bool IsPLLPoweredOn()
        {
            byte PFDen = (byte)this.ReadSetting(FCSettingType.PLL_PFDLDOPDNB);
            byte VCOen = (byte)this.ReadSetting(FCSettingType.PLL_VCOREGPDNB);
            // The PLL counts as powered only when both power-down-bar fields read 1.
            return VCOen == 1 && PFDen == 1;
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="profileNumber"></param>
        /// <param name="setCRC_EN"></param>
        /// <returns></returns>
        public byte RunCRC(byte profileNumber, bool setCRC_EN)
        {
            // Makes the chip compute the checksum of a profile's register range and returns the
            // result. Profile 0 covers 0x01 for 0x19 registers. Profiles 1 to 3 share the range
            // 0x1B for 0x76 registers and differ only in their CRC_EN bit. All four read the same
            // CRC_RESULT field.
            byte crcWriteStart;
            byte crcWriteLength;
            FCSettingType crcEnWriteSetting;
            FCSettingType crcResultReadSetting;
            switch (profileNumber)
            {
                case 0:
                    crcWriteStart = 0x01;
                    crcWriteLength = 0x19;
                    crcEnWriteSetting = FCSettingType.CRC_EN0;
                    crcResultReadSetting = FCSettingType.CRC_RESULT;
                    break;
                case 1:
                    crcWriteStart = 0x1B;
                    crcWriteLength = 0x76;
                    crcEnWriteSetting = FCSettingType.CRC_EN1;
                    crcResultReadSetting = FCSettingType.CRC_RESULT;
                    break;
                case 2:
                    crcWriteStart = 0x1B;
                    crcWriteLength = 0x76;
                    crcEnWriteSetting = FCSettingType.CRC_EN2;
                    crcResultReadSetting = FCSettingType.CRC_RESULT;
                    break;
                case 3:
                    crcWriteStart = 0x1B;
                    crcWriteLength = 0x76;
                    crcEnWriteSetting = FCSettingType.CRC_EN3;
                    crcResultReadSetting = FCSettingType.CRC_RESULT;
                    break;
                default:
                    throw new ArgumentOutOfRangeException("profile number", "The profile number for RunCRC can only be 0, 1, 2, or 3.");
            }

            if (setCRC_EN)
                this.WriteSetting(crcEnWriteSetting, 1);
            else
                this.WriteSetting(crcEnWriteSetting, 0);

            this.WriteSetting(FCSettingType.TMCRCSTART, crcWriteStart);
            this.WriteSetting(FCSettingType.TMCRCLENGTH, crcWriteLength);
            // GENCRC starts the calculation, so it has to come after the start, length and enable
            // writes.
            this.WriteSetting(FCSettingType.GENCRC, 1);

            // The result is read only after this wait. Reading earlier may return a result that is
            // not yet updated.
            Thread.Sleep(5);

            return (byte)this.ReadSetting(crcResultReadSetting);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="profileNumber"></param>
        /// <param name="connectToDevice"></param>
        /// <returns></returns>
        public byte RunCRCWithSoftware(byte profileNumber, bool connectToDevice)
        {
            // Computes the checksum on the host with CRC8, seeded with 0xFF, over the profile's
            // register range. For profiles 1 to 3 the bytes are read from 0x1B up to, but not
            // including, 0x1B + 0x75 = 0x90.
            byte crcWriteStart;
            byte crcWriteLength;
            switch (profileNumber)
            {
                case 0:
                    crcWriteStart = 0x01;
                    crcWriteLength = 0x18;
                    break;
                case 1:
                case 2:
                case 3:
                    crcWriteStart = 0x1B;
                    crcWriteLength = 0x75;
                    break;
                default:
                    throw new ArgumentOutOfRangeException("profile number", "The profile number for RunCRC can only be 0, 1, 2, or 3.");
            }

            bool prevConnected = base.Connected;
            // With connectToDevice false the reads do not go to the hardware, so the CRC is taken
            // over the in-memory register map. The previous state is put back after the loop.
            base.Connected = connectToDevice;

            byte crc = 0xFF;
            byte readValue = 0;
            byte limit = 0;
            // The limit fits in a byte for every profile (at most 0x90), so the byte loop counter
            // cannot wrap.
            limit = (byte)(crcWriteStart + crcWriteLength);
            for (byte i = crcWriteStart; i < limit; i++)
            {
                readValue = this.ReadRegister(i);
                crc = (byte)CRC.RunCRC8(readValue, crc);
            }

            base.Connected = prevConnected;

            return crc;
        }


        /// <summary>
        /// This function runs the two's complement calculation for either converting from two's complement to a decimal value or from a decimal value to two's complement.
        /// 
        /// It has not been tested outside of the ranges used for the delta phase of the initial phase offset and the phase step register values.
        /// </summary>
        /// <param name="fromBinToDec">True if the val input is in two's complement format and the function will return a decimal value. False if the val input is a decimal value and the function will return a two's complement binary value.</param>
        /// <param name="numberBits">How many bit the two's complement value is listed as. 15 for the initial phase offset. 15 for the phase step size.</param>
        /// <param name="val">If fromBinToDec is true: The two's complement value being converted to a decimal value. If fromBinToDec is false: A decimal value to be converted to two's complement binary value.</param>
        /// <returns></returns>
        public static int FindTwosComplement(bool fromBinToDec, byte numberBits, int val)
        {
            if (fromBinToDec)
            {
                // This tests the sign bit, bit numberBits - 1 (16384 for 15 bits). NegTest is
                // either 0 or that bit, so NoNeg is nonzero only when the sign bit is set.
                int NegTest = ((int)Math.Pow(2, numberBits - 1) & val);
                int NoNeg = NegTest / numberBits;
                if (NoNeg == 0)
                    return val; //it's a positive number, return it like it is
                else
                    return -1 * ((int)Math.Pow(2, numberBits) - val); //Twos comp - a negative value
            }
            else
            {
                if (val < 0)
                    return (int)Math.Pow(2, numberBits) - -1 * val;
                else
                    return val;
            }
        }


        /// <summary>
        /// 
        /// </summary>
        /// <value>
        /// 
        /// 
        ///0 = Unused 1 =  Unused 2 =  CLKIN 3 =  XB 4 =  FS0 5 =  FS1 6 =  RST 
        ///
        ///7 =  OEB(All)  8 =  SSDIS  9 =  FCAL 10 = CLKOUT1 
        ///
        ///11 = OEB0   12 =  OEB1  13 =  OEB2  14 =  OEB3 15 =  ALARM 
        /// 
        /// </value>
        public enum Si5335PinFunction
        {
            /// <summary>
            /// The values are 4-bit function codes written into one nibble of a pin register. Every
            /// value must stay at or below 0x0F.
            /// </summary>
            Unused = 0x00,
            FS0 = 0x04,
            FS1 = 0x05,
            OEBAll = 0x07,
            OEB0 = 0x0B,
            OEB1 = 0x0C,
            OEB2 = 0x0D,
            OEB3 = 0x0E,
            Reset = 0x06,
            SSCDIS = 0x08
        }
        /// <summary>
        /// 
        /// </summary>
        public enum Si5335PinName : int
        {
            P1 = 0,
            P2 = 1,
            P3 = 2,
            P4 = 3,
            P5 = 4,
            P6 = 5,
        }
        /// <summary>
        /// 
        /// </summary>
        /// <value>
        /// 
        /// 0 = NOCONN 1 =  SDA 2 =  SCL 3 =  INTR 4 =  FS0/FCLKIN 5 =  FS1 6 =  RST 7 =  OE 8 =  CLKINA 9 =  CLKINB 10 =  CLKIN 11 =  CLK0A 12 =  CLK0B 13 =  CLK1 14 =  CLK2 15 =  ALARM 
        /// 
        /// </value>
        public enum Si5355PinFunction
        {
            /// <summary>
            /// The values are 4-bit function codes written into one nibble of a pin register.
            /// NoConnect also skips the second-step write for PIO4 and PIO5.
            /// </summary>
            NoConnect = 0x00,
            FS0 = 0x04,
            FS1 = 0x05,
            OE = 0x07,
            OEA = 0x0B,
            OEB = 0x0C,
            OEC = 0x0D,
            OED = 0x0E,
            Reset = 0x06
        }
        /// <summary>
        /// 
        /// </summary>
        public enum Si5355PinName : int
        {
            PIO1 = 0,
            PIO2 = 1,
            PIO3 = 2,
            PIO4 = 3,
            PIO5 = 4,
        }
        /// <summary>
        /// 
        /// </summary>
        public enum SpreadDirection : int
        {
            /// <summary>
            /// The values equal the chip's sscMode codes, so the switch in
            /// ReadSpreadSpectrumDirection and the codes written in SetSpreadSpectrum stay in step
            /// with this enum.
            /// </summary>
            Up = 0x02,
            Down = 0x03,
            Center = 0x01,
            Off = 0x00
        }
    }
}
