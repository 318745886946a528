/*
 * Controls an evaluation board through an MCU link. It measures supply voltages and currents by
 * routing one signal at a time through two I2C multiplexers to an ADC read. It sets each supply's
 * voltage by writing two wiper values to one of three digipots, turns supplies on and off through
 * the digipot outputs, and drives or reads control pins as MCU port bits. Most public hardware
 * methods first check the connected flag and return without doing I/O when it is false.
 * Per-digipot enable arrays are shared state: every digipot write passes one by reference, and two
 * supplies can share one array. MCU failures are rethrown as CommunicationException with the
 * operation and supply or signal added to the message.
 */
using System;
using System.Linq;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
    public class Si5338CustEvb
    {
        #region "DECLARATIONS"
        /// <summary>
        /// One digipot serves VDDO0 and VDDO1 (U19), one serves VDDO2 and VDDO3 (U20), and one
        /// serves VDD (U23), as mapped in GetProfile.
        /// </summary>
        const byte DIGIPOT_I2C_ADDR_U19 = 0x2C;
        const byte DIGIPOT_I2C_ADDR_U20 = 0x2D;
        const byte DIGIPOT_I2C_ADDR_U23 = 0x2E;

        /// <summary>
        /// U13 carries the supply-side measurement signals and U14 the pin-side ones;
        /// SelectMeasSignal picks the chip and the input.
        /// </summary>
        const byte MUX_I2C_ADDR_U13 = 0x4C;
        const byte MUX_I2C_ADDR_U14 = 0x4D;

        const byte MUX_RD_CMD = 0x00;
        /// <summary>
        /// Command byte sent ahead of the value in each mux write made by SelectMeasSignal.
        /// </summary>
        const byte MUX_WR_CMD = 0x01;


        public enum PowerSupply { VDDO0, VDDO1, VDDO2, VDDO3, VDD };
        public enum VoltageType { P1V5 = 0, P1V8, P2V5, P3V3 };
        /// <summary>
        /// The first seven members are read through U13 and the *_pin members through U14.
        /// MeasureCurrent pairs each supply with its *_pin counterpart.
        /// </summary>
        public enum MeasVoltSignal { 
            VDDO0 = 0, 
            VDDO1, 
            VDDO2, 
            VDDO3, 
            VDD, 
            P3V3, 
            P5V, 
            VDDO0_pin, 
            VDDO1_pin, 
            VDDO2_pin, 
            VDDO3_pin, 
            VDD_pin 
        };
        public enum PinName { 
            IN1_DRV = 0, 
            IN2_DRV, 
            IN3_DRV, 
            IN4_DRV, 
            IN5_DRV, 
            IN6_DRV, 
            SCL_DRV, 
            SDA_DRV 
        };
        /// <summary>
        /// PinSet rejects DISCONNECTED, and PinGet returns it only when the instance is not
        /// connected.
        /// </summary>
        public enum PinOption { LOGIC_1 = 0, LOGIC_0, DISCONNECTED, HIGHZ };        
        public enum MeasCurrSignal { VDDO0 = 0, VDDO1, VDDO2, VDDO3, VDD };

        #endregion "DECLARATIONS"

        #region "PROPERTIES, CONSTRUCTOR"
        /// <summary>
        /// Describes where a supply lives: the digipot address, the ports holding its R1 and R2
        /// wipers, and which of the digipot's two outputs (pinO, 1 or 2) enables it.
        /// </summary>
        public class SupplyProfile
        {
            public byte I2CAddress;
            public MCUOperations.DigipotPort portR1;
            public MCUOperations.DigipotPort portR2;
            public byte pinO;
            /// <summary>
            /// GetProfile assigns the instance's enable array itself, not a copy, so writing
            /// selectedO[pinO - 1] changes the stored state for later calls.
            /// </summary>
            public bool[] selectedO;
        }

        /// <summary>
        /// SetDigipot writes this fixed R1 value before every R2 write, so only R2 sets the output
        /// voltage.
        /// </summary>
        public const byte DIGIPOT_R1_VALUE = 193;

        /// <summary>
        /// For 3.3 V, the formula in SetSupply(double) gives (3.3/0.803 - 1.045) * 62 / 0.9436 ≈
        /// 201.4, which rounds to 201.
        /// </summary>
        public const byte DIGIPOT_R2_VALUE_3V3 = 201;
        public const byte DIGIPOT_R2_VALUE_2V5 = 135;
        public const byte DIGIPOT_R2_VALUE_1V8 = 78;
        public const byte DIGIPOT_R2_VALUE_1V5 = 54;


        /// <summary>
        /// Stored on/off state of each digipot's two outputs: index 0 is pinO 1 and index 1 is pinO
        /// 2. The U23 array uses only index 0.
        /// </summary>
        bool[] _oEnabled_U19;
        bool[] _oEnabled_U20;
        bool[] _oEnabled_U23;
        
        /// <summary>
        /// When false, most hardware methods return early or return the -999 or DISCONNECTED
        /// sentinel.
        /// </summary>
        bool _connected;
        /// <summary>
        /// Passed to every MCU call to select the board to talk to.
        /// </summary>
        string _sn;
        F32xMCUCommunication _mcu;


        /// <summary>
        /// Starts disconnected, with the default identifier and every digipot output marked
        /// enabled. Open or Connected must set the flag before any method touches hardware.
        /// </summary>
        public Si5338CustEvb()
        {
            _connected = false;
            _sn = Identifier.EVB_IDENTIFIER;
            _mcu = new F32xMCUCommunication();

            _oEnabled_U19 = new bool[2];
            _oEnabled_U20 = new bool[2];
            _oEnabled_U23 = new bool[2];

            for (int i = 0; i < _oEnabled_U19.Length; i++)
            {
                _oEnabled_U19[i] = true;
                _oEnabled_U20[i] = true;
                _oEnabled_U23[i] = true;
            }

        }
        /// <summary>
        /// Only records the serial number and flag and does no I/O, so a bad serial number first
        /// shows up as a CommunicationException from a later call.
        /// </summary>
        public void Open(string evbSerialNumber, bool connect)
        {
            _connected = connect;
            _sn = evbSerialNumber;
        }

        /// <summary>
        /// Tell the class instance whether or not to query the hardware. If false, functions will return with no exceptions.
        /// If true, functions will query hardware per normal operations.
        /// This may be useful for disconnected debug of calling functions.
        /// </summary>
        public bool Connected
        {
            get
            {
                return _connected;
            }
            set
            {
                _connected = value;
            }
        }
        #endregion "PROPERTIES, CONSTRUCTOR"

        #region Private Methods
        /// <summary>
        /// Maps a pin to its drive port/pin, enable port/pin and whether it has a level translator.
        /// Pins without a translator carry 0,0 in the enable fields.
        /// </summary>
        private PinDefinition GetDefinition(PinName name)
        {
            switch (name)
            {
                case PinName.IN1_DRV: return new PinDefinition(1, 3, 3, 1, true);
                case PinName.IN2_DRV: return new PinDefinition(1, 7, 3, 3, true);
                case PinName.IN3_DRV: return new PinDefinition(2, 0, 0, 0, false);
                case PinName.IN4_DRV: return new PinDefinition(2, 1, 0, 0, false);
                case PinName.IN5_DRV: return new PinDefinition(2, 2, 3, 4, true);
                case PinName.IN6_DRV: return new PinDefinition(2, 3, 3, 5, true);
                case PinName.SCL_DRV: return new PinDefinition(2, 4, 0, 0, false);
                case PinName.SDA_DRV: return new PinDefinition(2, 5, 0, 0, false);
                default: throw new ArgumentOutOfRangeException("Si5338 pin name", "invalid pin name = " + name);
            }
        }
        private class PinDefinition
        {
            public byte _drvPort;
            public byte _drvPin;
            public byte _enbPort;
            public byte _enbPin;
            public bool _hasTranslator;
            public PinDefinition(byte drvPort, byte drvPin, byte enbPort, byte enbPin, bool hasTrans)
            {
                _drvPin = drvPin;
                _drvPort = drvPort;
                _enbPin = enbPin;
                _enbPort = enbPort;
                _hasTranslator = hasTrans;

            }
        }
        #endregion Private Methods

        #region STANDARD METER
        /// <summary>
        /// Routes the signal to the ADC, waits, reads a 10-bit count and scales it against a 2.5 V
        /// span. Most signals use a factor of 2: a count of 512 gives 512/1024*2.5*2 = 2.5 V. P5V
        /// uses its own factor: a count of 832 gives about 4.88 V. Returns -999 when disconnected.
        /// </summary>
        public double MeasureVoltage(MeasVoltSignal signal)
        {
            double v = 0;

            if (_connected)
            {
                try
                {
                    SelectMeasSignal(signal);
                    // Gives the mux output time to settle after switching before the ADC is read.
                    System.Threading.Thread.Sleep(10);

                    double readOut = MCUOperations.ReadVoltage(_mcu, _sn);

                    if (signal == MeasVoltSignal.P5V)
                    {
                        //Voltage =  2.5/1024 * ADC_READ * 2.403921568627451;

                        v = readOut / 1024 * 2.5 * 2.403921568627451;
                    }
                    else
                    {
                        //Voltage =  2.5/1024 * ADC_READ * 2;

                        v = readOut / 1024 * 2.5 * 2;
                    }
                }
                catch (CommunicationException e)
                {
                    // Keeps the original status code and appends the signal name, so a caller can
                    // tell which input failed.
                    throw new CommunicationException(e.Status, "MeasureVoltage: Cannot get the voltage measurement for signal " + signal + "\r\n" + e.Message + "\r\n" + e.StackTrace);
                }
            }
            else
            {
                // Sentinel that callers and MeasureCurrent's average will see in place of a real
                // reading.
                v = -999;
            }
            return v;
        }

        /// <summary>
        /// Voltage-current meter.
        /// Measures the current for the Si5338 VDD and each VDDOn supply.
        /// Selecting the measurement signal specifies which supplies to measure.
        /// The current is derived from the voltage drop between the supply and the pin across a 10 ohm resistance.
        ///  </summary>

        public double MeasureCurrent(MeasCurrSignal signal)
        {
            // Reads the supply-side voltage and then the pin-side voltage and divides their
            // difference by the 10 ohm resistance, in mA. For example, a supply of 3.30 V and a
            // pin of 3.28 V give (3.28 - 3.30) / 10 * 1000 = -2 mA. Each reading switches the mux
            // and sleeps 10 ms.
            double i = 0;
            MeasVoltSignal pinSignal = MeasVoltSignal.VDDO0;
            MeasVoltSignal actSignal = MeasVoltSignal.VDDO0;
            double rActCont = 10; // resistance across J64, etc. wax seals

            if (_connected)
            {
                switch (signal)
                {
                    case MeasCurrSignal.VDDO0:
                        pinSignal = MeasVoltSignal.VDDO0_pin;
                        actSignal = MeasVoltSignal.VDDO0;
                        break;
                    case MeasCurrSignal.VDDO1:
                        pinSignal = MeasVoltSignal.VDDO1_pin;
                        actSignal = MeasVoltSignal.VDDO1;
                        break;
                    case MeasCurrSignal.VDDO2:
                        pinSignal = MeasVoltSignal.VDDO2_pin;
                        actSignal = MeasVoltSignal.VDDO2;
                        break;
                    case MeasCurrSignal.VDDO3:
                        pinSignal = MeasVoltSignal.VDDO3_pin;
                        actSignal = MeasVoltSignal.VDDO3;
                        break;
                    case MeasCurrSignal.VDD:
                        pinSignal = MeasVoltSignal.VDD_pin;
                        actSignal = MeasVoltSignal.VDD;
                        break;
                }
                try
                {
                    double vActSupply = MeasureVoltage(actSignal);
                    // Equality with 0 holds only when the ADC count was 0. In that case the pin
                    // side is not read at all.
                    if (vActSupply == 0)  //ActSupply is 0. Can't calculate i.
                    {
                        i = 0;
                    }
                    else
                    {
                        double vPinSupply = MeasureVoltage(pinSignal);
                        i = (vPinSupply - vActSupply) / rActCont * 1000;   // mA          
                    }
                }
                catch (CommunicationException e)
                {
                    throw new CommunicationException(e.Status, "MeasureCurrent: Cannot get the current measurement for signal " + signal + "\r\n" + e.Message + "\r\n" + e.StackTrace);
                }
            }
            else
            {
                // Returned without any measurement when disconnected.
                i = -999;
            }
            return i;
        }
        /// <summary>
        /// Arithmetic mean of 10 MeasureCurrent calls, each of which takes two mux switches and
        /// sleeps. When disconnected, every sample is -999, so the mean is -999.
        /// </summary>
        public double MeasureCurrentAverage(MeasCurrSignal signal)
        {
            double i = 0;

            int averages = 10;

            for (int k = 0; k < averages; k++)
            {
                i += MeasureCurrent(signal);
            }

            return i / (averages * 1.0);
        }

        /// <summary>
        /// Drives exactly one mux input onto the ADC. The chip is chosen by whether the signal is
        /// supply-side or pin-side, and the input number becomes a one-hot byte.
        /// </summary>
        private void SelectMeasSignal(MeasVoltSignal signal)
        {
            byte muxAddr = 0;
            byte muxValue = 0;

            switch (signal)
            {
                case MeasVoltSignal.VDDO0:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x00;
                    break;

                case MeasVoltSignal.VDDO1:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x01;
                    break;

                case MeasVoltSignal.VDDO2:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x02;
                    break;

                case MeasVoltSignal.VDDO3:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x03;
                    break;

                case MeasVoltSignal.VDD:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x04;
                    break;

                case MeasVoltSignal.P3V3:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x05;
                    break;

                case MeasVoltSignal.P5V:
                    muxAddr = MUX_I2C_ADDR_U13;
                    muxValue = 0x07;
                    break;

                case MeasVoltSignal.VDDO0_pin:
                    muxAddr = MUX_I2C_ADDR_U14;
                    muxValue = 0x00;
                    break;

                case MeasVoltSignal.VDDO1_pin:
                    muxAddr = MUX_I2C_ADDR_U14;
                    muxValue = 0x01;
                    break;

                case MeasVoltSignal.VDDO2_pin:
                    muxAddr = MUX_I2C_ADDR_U14;
                    muxValue = 0x02;
                    break;

                case MeasVoltSignal.VDDO3_pin:
                    muxAddr = MUX_I2C_ADDR_U14;
                    muxValue = 0x03;
                    break;

                case MeasVoltSignal.VDD_pin:
                    muxAddr = MUX_I2C_ADDR_U14;
                    muxValue = 0x04;
                    break;
            }
            //-- Deselect both muxes --
            MCUOperations.DoAWrite(_mcu, _sn, MUX_I2C_ADDR_U13, MUX_WR_CMD, 0x00);
            // Both muxes are cleared first so that an input left selected on the other chip cannot
            // share the ADC line with the new one.
            MCUOperations.DoAWrite(_mcu, _sn, MUX_I2C_ADDR_U14, MUX_WR_CMD, 0x00);

            //-- Configure the selected selector output --
            byte selOut = (byte)Math.Pow(2, muxValue);  // 2 to the N, where N = mux input (0, 1, 2, 3, 4, 5, 7)
            // One-hot value: VDD (input 4) writes 2^4 = 0x10, and P5V (input 7) writes 0x80.
            MCUOperations.DoAWrite(_mcu, _sn, muxAddr, MUX_WR_CMD, selOut);
        }

        #endregion "STANDARD METER"

        #region POWER CONTROL
        /// <summary>
        /// Store the on/off state of a supply. The stored state is applied with the next write to the supply's digipot.
        /// </summary>
        public void SetSupplyState(PowerSupply supply, bool isOn)
        {
            // Only updates the stored array and does no I/O, even when connected. The value goes
            // out with the next digipot write that passes this array, such as from SetDigipot or
            // EnableSupply.
            byte k = 0;

            switch (supply)
            {
                case PowerSupply.VDD:
                    k = 1;
                    // k is the output number (pinO), so k - 1 is the array index; VDD uses output
                    // 1 of U23.
                    _oEnabled_U23[k - 1] = isOn;
                    break;
                case PowerSupply.VDDO0:
                    k = 1;
                    _oEnabled_U19[k - 1] = isOn;
                    break;
                case PowerSupply.VDDO1:
                    k = 2;
                    _oEnabled_U19[k - 1] = isOn;
                    break;
                case PowerSupply.VDDO2:
                    k = 1;
                    _oEnabled_U20[k - 1] = isOn;
                    break;
                case PowerSupply.VDDO3:
                    k = 2;
                    _oEnabled_U20[k - 1] = isOn;
                    break;
            }
        }
        /// <summary>
        /// Set a supply (e.g. VDD or VDDO2) to one of the standby "nominal" values of 1.5V, 1.8V, 2.5, and 3.3V.
        /// Must not be 1.5V for VDD since the Si5338 requires a minimum of 2.25V for the VDD supply.
        /// </summary>
        public void SetSupply(PowerSupply supply, VoltageType voltage)
        {
            // Returns silently when disconnected, before any argument check, so an invalid VDD
            // request is not rejected in that state.
            if (!_connected)
            {
                return;
            }
            byte digipotR2Value = 0;

            if (supply == PowerSupply.VDD && voltage == VoltageType.P1V5)
            {
                // Checked before the lookup so that no digipot write happens for this combination.
                throw new ArgumentOutOfRangeException("voltage", "VDD cannot be set to 1.5V");
            }

            switch (voltage)
            {
                case VoltageType.P1V5:
                    digipotR2Value = DIGIPOT_R2_VALUE_1V5;
                    break;

                case VoltageType.P1V8:
                    digipotR2Value = DIGIPOT_R2_VALUE_1V8;
                    break;

                case VoltageType.P2V5:
                    digipotR2Value = DIGIPOT_R2_VALUE_2V5;
                    break;

                case VoltageType.P3V3:
                    digipotR2Value = DIGIPOT_R2_VALUE_3V3;
                    break;
            }

            SetDigipot(supply, digipotR2Value);
        }

        /// <summary>
        /// Set a supply such as VDD or VDDO3 to a voltage. Parameter voltage is of arbitrary type, 
        /// such as 1.1, 2.0, 3.3, etc., within the range 0.7 to 4.0V.
        /// </summary>
        public void SetSupply(PowerSupply supply, double voltageVolts)
        {
            if (!_connected)
            {
                return;
            }
            byte digipotR2Value = 0;

            if (voltageVolts > 4.0)
            {
                throw new ArgumentOutOfRangeException("voltage", "SetSupply: the voltage is too large. Must be 4.0V or less.");
            }
            if (voltageVolts < 0.7)
            {
                throw new ArgumentOutOfRangeException("voltage", "SetSupply: the voltage is too small. Must be greater than 0.7V.");
            }

            // For example, 1.2 V gives (1.4944 - 1.045) * 62 / 0.9436 ≈ 29.5, which rounds to code
            // 30. Anything below 0.803 * 1.045 ≈ 0.839 V is negative and becomes 0. At 4.0 V the
            // value is about 258.6, above 255, so it is clamped.
            double rPrime_KOhms = (voltageVolts/0.803 - 1.045) * 62  / 0.9436;

            if (Math.Sign(rPrime_KOhms) == -1)
            {
                digipotR2Value = 0;
            }
            else if (rPrime_KOhms > 255)
            {
                digipotR2Value = 255;
            }
            else
            {
                // Recomputes the same expression and rounds to the nearest code; the checks above
                // keep it within 0..255 before the byte cast.
                digipotR2Value = (byte)Math.Round((voltageVolts / 0.803 - 1.045)*62 / 0.9436);
            }

            SetDigipot(supply, digipotR2Value);
        }
        /// <summary>
        /// Turn a supply ON or Off using the digipot output pin.
        /// </summary>
        public void EnableSupply(PowerSupply supply, bool enable)
        {
            if (!_connected)
            {
                return;
            }
            SupplyProfile prof = GetProfile(supply);
            // pinO is 1 or 2, so the index is 0 or 1 in the two-element array.
            prof.selectedO[prof.pinO - 1] = enable;
            try
            {
                MCUOperations.DigipotWriteInstruction(_mcu, _sn, prof.I2CAddress, prof.portR1, ref prof.selectedO);
            }
            catch (CommunicationException e)
            {
                throw new CommunicationException(e.Status, "EnableSupply: Cannot complete the function. supply " + supply + " pin " + prof.pinO + "\r\n" + e.Message + "\r\n" + e.StackTrace);
            }
        }

        /// <summary>
        /// Sends an instruction addressing the R2 port, then reads that port back. No connected
        /// check is made, so a call while disconnected still goes to the MCU.
        /// </summary>
        public byte ReadDigipotR2Port(PowerSupply supply)
        {
            SupplyProfile prof = GetProfile(supply);
            try
            {
                MCUOperations.DigipotWriteInstruction(_mcu, _sn, prof.I2CAddress, prof.portR2, ref prof.selectedO);

                return MCUOperations.DigipotRead(_mcu, _sn, prof.I2CAddress, prof.portR2, ref prof.selectedO);

            }
            catch (CommunicationException e)
            {
                throw new CommunicationException(e.Status, "ReadDigipotR2: Cannot read the supply " + supply + "\r\n" + e.Message + "\r\n" + e.StackTrace);
            }
        }

        /// <summary>
        /// Writes the fixed R1 value first and then the requested R2 value, both carrying the
        /// supply's enable array by reference. Each write has its own handler, so the message shows
        /// which value failed. No connected check is made here; the SetSupply overloads make it.
        /// </summary>
        public void SetDigipot(PowerSupply supply, byte digipotR2Value)
        {
            SupplyProfile prof = GetProfile(supply);
            try
            {
                MCUOperations.DigipotWrite(_mcu, _sn, prof.I2CAddress, prof.portR1, DIGIPOT_R1_VALUE, ref prof.selectedO);
            }
            catch (CommunicationException e)
            {
                throw new CommunicationException(e.Status, "SetDigipot: Cannot set the supply " + supply + " R1 value = " + DIGIPOT_R1_VALUE + "\r\n" + e.Message + "\r\n" + e.StackTrace);
            }
            try
            {
                MCUOperations.DigipotWrite(_mcu, _sn, prof.I2CAddress, prof.portR2, digipotR2Value, ref prof.selectedO);
            }
            catch (CommunicationException e)
            {
                throw new CommunicationException(e.Status, "SetDigipot: Cannot set the supply " + supply + " R2 value = " + digipotR2Value + "\r\n" + e.Message + "\r\n" + e.StackTrace);
            }
        }

        /// <summary>
        /// Builds a new profile on each call, but selectedO refers to the instance's array. Output
        /// 1 of each digipot uses Port1 for R2 and Port3 for R1; output 2 uses Port2 and Port4.
        /// </summary>
        public SupplyProfile GetProfile(PowerSupply supply)
        {
            SupplyProfile prof = new SupplyProfile();
            switch (supply)
            {
                case PowerSupply.VDD:
                    {
                        prof.I2CAddress = DIGIPOT_I2C_ADDR_U23;    // U23, ... = VDD
                        prof.portR2 = MCUOperations.DigipotPort.Port1;
                        prof.portR1 = MCUOperations.DigipotPort.Port3;
                        prof.pinO = 1;
                        // U23 shares the same array shape as the others, but only index 0 is
                        // addressed through pinO 1.
                        prof.selectedO = _oEnabled_U23;
                        break;
                    }
                case PowerSupply.VDDO0:
                    {
                        prof.I2CAddress = DIGIPOT_I2C_ADDR_U19;   // U19, pin 18 = VDDO0
                        prof.portR2 = MCUOperations.DigipotPort.Port1;
                        prof.portR1 = MCUOperations.DigipotPort.Port3;
                        prof.pinO = 1;
                        prof.selectedO = _oEnabled_U19;
                        break;
                    }
                case PowerSupply.VDDO1:
                    {
                        prof.I2CAddress = DIGIPOT_I2C_ADDR_U19;   // U19, pin 10 = VDDO1
                        prof.portR2 = MCUOperations.DigipotPort.Port2;
                        prof.portR1 = MCUOperations.DigipotPort.Port4;
                        prof.pinO = 2;
                        prof.selectedO = _oEnabled_U19;
                        break;
                    }
                case PowerSupply.VDDO2:
                    {
                        prof.I2CAddress = DIGIPOT_I2C_ADDR_U20;   // U20, pin 18 = VDDO2
                        prof.portR2 = MCUOperations.DigipotPort.Port1;
                        prof.portR1 = MCUOperations.DigipotPort.Port3;
                        prof.pinO = 1;
                        prof.selectedO = _oEnabled_U20;
                        break;
                    }
                case PowerSupply.VDDO3:
                    {
                        prof.I2CAddress = DIGIPOT_I2C_ADDR_U20;   // U20, pin 10 = VDDO3
                        prof.portR2 = MCUOperations.DigipotPort.Port2;
                        prof.portR1 = MCUOperations.DigipotPort.Port4;
                        prof.pinO = 2;
                        prof.selectedO = _oEnabled_U20;
                        break;
                    }
            }
            return prof;
        }
        #endregion "POWER CONTROL"

        #region PIN CONTROL
        // A pin without a level translator cannot be set to PinOption.HIGHZ.

        public void PinSet(PinName name, PinOption option)
        {
            // Returns before argument checks when disconnected, so invalid options are accepted
            // silently in that state.
            if (!_connected)
            {
                return;
            }

            if (option == PinOption.DISCONNECTED)
            {
                throw new ArgumentOutOfRangeException("pin option", "PinSet: Cannot set a pin to PinOption.DISCONNECTED");
            }

            // Throws ArgumentOutOfRangeException for a name outside the enum. That exception is
            // raised outside the try block and is not rewrapped.
            PinDefinition def = GetDefinition(name);

            if (!def._hasTranslator && (option == PinOption.HIGHZ))
            {
                throw new ArgumentOutOfRangeException("pin option", "PinSet: Cannot set pin " + name + " to PinOption.HIGHZ since it does not have a level translator between the MCU and the device.");
            }

            try
            {
                // Setting the enable bit gives high Z and leaves the drive bit as it was, so a
                // later logic setting re-enables the pin with whatever drive level is written
                // then.
                if (option == PinOption.HIGHZ)
                {
                    MCUOperations.SetMCUBit(_mcu, _sn, def._enbPort, def._enbPin);  // high Z
                }
                else
                {
                    // The drive level is written before the enable bit is cleared, so the pin is
                    // driven with the new level as soon as it is enabled.
                    if (option == PinOption.LOGIC_0)
                    {
                        MCUOperations.ClearMCUBit(_mcu, _sn, def._drvPort, def._drvPin);    // logic 0
                    }
                    else if (option == PinOption.LOGIC_1)
                    {
                        MCUOperations.SetMCUBit(_mcu, _sn, def._drvPort, def._drvPin);      // logic 1
                    }
                    MCUOperations.ClearMCUBit(_mcu, _sn, def._enbPort, def._enbPin);    // enable I/O
                }
            }
            catch (CommunicationException e)
            {
                // This rethrow uses the message-only constructor, so the caller gets the text and
                // trace but not the original status.
                throw new CommunicationException("PinSet: Cannot set the pin. " + e.Message + "\r\n" + e.StackTrace);
            }
        }
        /// <summary>
        /// For pins with a translator, an enable bit of 1 is reported as HIGHZ before the drive bit
        /// is read; otherwise the drive bit gives LOGIC_0 or LOGIC_1. Returns DISCONNECTED without
        /// I/O when not connected.
        /// </summary>
        public PinOption PinGet(PinName name)
        {
            if (!_connected)
            {
                return PinOption.DISCONNECTED;
            }

            PinDefinition def = GetDefinition(name);

            try
            {
                if (def._hasTranslator)     // first check if the pin is hi-Z
                {
                    byte state = MCUOperations.ReadPinOnPort(_mcu, _sn, def._enbPort, def._enbPin);
                    if (state == 1)
                    {
                        return PinOption.HIGHZ;
                    }
                }

                // Read the DRIVE pin
                byte drvState = MCUOperations.ReadPinOnPort(_mcu, _sn, def._drvPort, def._drvPin);
                if (drvState == 0)
                {
                    return PinOption.LOGIC_0;
                }
                else if (drvState == 1)
                {
                    return PinOption.LOGIC_1;
                }
                else
                {
                    // This exception is not a CommunicationException, so it passes through the
                    // handler below unchanged.
                    throw new ArgumentOutOfRangeException("DRIVE pin state", "PinGet: The state of the DRIVE pin for the control of " + name + " is not valid. It should be 0 or 1. returned value = " + drvState);
                }
            }
            catch (CommunicationException e)
            {
                throw new CommunicationException(e.Status, "PinGet: Cannot complete the operation. " + e.Message + "\r\n" + e.StackTrace);
            }
        }
        #endregion "PIN CONTROL"
    }
}
