/*
 * Drives an Si5351 evaluation board through a USB-attached microcontroller. It switches board
 * signals and device control pins, selects analog measurement channels and converts ADC readings
 * into volts and currents, and programs supply voltages through digital potentiometers. All
 * hardware access goes through the F32xMCUCommunication object in _mcu and the MCUOperations
 * helpers, addressed by the serial number in _sn. The _connected flag, set by Open or the
 * Connected property, gates most public methods: when it is false they do nothing or return a
 * sentinel without touching hardware. Private lookup methods turn enum values into a
 * microcontroller port and pin, or into an I2C address, register and bit, and the public methods
 * read or read-modify-write those locations.
 */
using System;
using System.Linq;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
    /// <summary>
    /// The class has no locking and shares one _mcu object across calls, so concurrent callers can
    /// interleave mux selections and read-modify-write sequences.
    /// </summary>
    public class Si5351EngEvb
    {

        /// <summary>
        /// Location of a signal on the board's I2C GPIO expander: addr is its I2C address, wr and
        /// rd are the registers written and read, and bit is the position 0 to 7 within that byte.
        /// Only GetGPIOValuesForSignal builds these.
        /// </summary>
        protected class SignalValues
        {
            public byte addr;
            public byte wr;
            public byte rd;
            public byte bit;
        }

        /// <summary>
        /// A microcontroller port number and a pin number, where the pin is a bit index within that
        /// port's byte.
        /// </summary>
        private class PinDefinition
        {
            public byte _port;
            public byte _pin;

            public PinDefinition(byte port, byte pin)
            {
                _pin = pin;
                _port = port;
            }
        }

        /// <summary>
        /// Per-supply wiring built by GetProfile: the digipot's I2C address, which of its ports act
        /// as R1 and R2, and the supply's enable bit on expander port 0.
        /// </summary>
        private class SupplyProfile
        {
            public byte I2CAddress;
            public MCUOperations.DigipotPort portR1;
            public MCUOperations.DigipotPort portR2;
            public byte gpioPin;
        }

        /// <summary>
        /// The eight members from I2C_C3_EN through RELAY_TP live on the GPIO expander, and the
        /// other ten are microcontroller port pins. Every member therefore resolves through exactly
        /// one of GetGPIOValuesForSignal or GetDefinition.
        /// </summary>
        public enum Si5351BoardControl
        {
            TERM_EN = 0,
            XA_ENB,
            DRV1_ENB,
            MCU_P23,
            MCU_P24,
            MCU_P25,
            MCU_P26,
            MCU_P27,

            PASS_LED,
            FAIL_LED,
            I2C_C3_EN,
            I2C_C2_EN,
            I2C_C1_EN,
            I2C_C0_EN,
            SPARE_RELAY,
            VC_RELAY,
            CLKIN_RELAY,
            RELAY_TP,
        }
        /// <summary>
        /// PinGet reports DISCONNECTED when no board is connected, and PinSet rejects it as an
        /// input.
        /// </summary>
        public enum PinOption
        {
            LOGIC0 = 0,
            LOGIC1,
            DISCONNECTED,
            HIGHZ
        }
        /// <summary>
        /// SignalGet returns Disconnected only when no board is connected.
        /// </summary>
        public enum SignalState
        {
            Logic0 = 0,
            Logic1,
            Disconnected
        }
        /// <summary>
        /// GetDefinitionForDUT maps all of these to microcontroller port 0, pins 0 through 6.
        /// </summary>
        public enum Si5351ControlPin
        {
            DRV1_MCU=0,
            XA_MCU,
            C4_MCU,
            C3_MCU,
            C2_MCU,
            C1_MCU,
            C0_MCU
        }

        /// <summary>
        /// SelectMeasSignal gives every member one mux address and one input bit.
        /// </summary>
        public enum MeasSignal
        {
            VDDOA_PIN = 0,
            VDDOA_REG,
            VDDOB_PIN,
            VDDOB_REG,
            VDDOC_REG,
            VDDOC_PIN,
            VDDOD_REG,
            VDDOD_PIN,
            VDD_REG,
            VDD_PIN,
            P1V2,
            P3V3,
            P5V,
            VDDOA_SENSE,
            VDDOB_SENSE,
            VDDOC_SENSE,
            VDDOD_SENSE,
            VDD_SENSE,
        };

        /// <summary>
        /// MeasureCurrent pairs each member with the matching _PIN and _REG entries of MeasSignal.
        /// </summary>
        public enum MeasCurrSignal
        {
            VDDOA = 0,
            VDDOB,
            VDDOC,
            VDDOD,
            VDD
        }
        public enum PowerSupply
        {
            VDD = 0,
            VDDOA,
            VDDOB,
            VDDOC,
            VDDOD
        }
        /// <summary>
        /// SetSupply maps these presets to the DIGIPOT_R2_VALUE constants.
        /// </summary>
        public enum VoltageType
        {
            P1V8 = 0,
            P2V5,
            P3V3
        }

        /// <summary>
        /// Expander register numbers, one per 8-bit port: reads use registers 0 and 1, and writes
        /// use registers 2 and 3. GetGPIOValuesForSignal and EnableSupply write to the literals
        /// 0x03 and 0x02, which equal these write constants.
        /// </summary>
        protected const byte GPIO_WRITE_PORT_0 = 0x02;
        protected const byte GPIO_WRITE_PORT_1 = 0x03;
        protected const byte GPIO_READ_PORT_0 = 0x00;
        protected const byte GPIO_READ_PORT_1 = 0x01;

        private const byte GPIO_I2C_ADDR_U5 = 0x23;    

        private const byte DIGIPOT_I2C_ADDR_U12 = 0x2c;
        private const byte DIGIPOT_I2C_ADDR_U15 = 0x2d;
        private const byte DIGIPOT_I2C_ADDR_U17 = 0x2e;

        /// <summary>
        /// SelectMeasSignal picks an input by writing a one-hot byte, with MUX_WR_CMD, to one of
        /// these three mux addresses.
        /// </summary>
        private const byte MUX_I2C_ADDR_U22 = 0x4c;
        private const byte MUX_I2C_ADDR_U20 = 0x4d;
        private const byte MUX_I2C_ADDR_U21 = 0x4e;
        private const byte MUX_RD_CMD = 0x00;
        private const byte MUX_WR_CMD = 0x01;

        /// <summary>
        /// Single-byte USB commands that the RunVDDOATestMode overloads and RunC4Toggle send to the
        /// microcontroller firmware.
        /// </summary>
        private const byte RUN_VDDOA_TESTMODE_CMD = 0x62;
        private const byte RUN_VDDOA_TESTMODE_CMD_V2 = 0x64;
        private const byte RUN_C4_TOGGLE_CMD = 0x63;

        /// <summary>
        /// SetDigipot always writes R1 as DIGIPOT_R1_VALUE, and the R2 code selects the output
        /// level. SetSupply(double) computes R2 as round((V / 0.8 - 1) * 62). For 1.8 V this gives
        /// 77.5, which rounds to 78 = 0x4E, the same as DIGIPOT_R2_VALUE_1V8.
        /// </summary>
        public const byte DIGIPOT_R1_VALUE = 0xC1;
        public const byte DIGIPOT_R2_VALUE_3V3 = 0xC9;
        public const byte DIGIPOT_R2_VALUE_2V5 = 0x87;
        public const byte DIGIPOT_R2_VALUE_1V8 = 0x4e;
        public const byte DIGIPOT_R2_VALUE_1V5 = 0x36;
        public const byte DIGIPOT_R2_VALUE_0V9 = 0x08;
        public const byte DIGIPOT_R2_VALUE_1V25 = 0x23;
        public const byte DIGIPOT_R2_VALUE_1V48 = 0x35;

        /// <summary>
        /// _sn is passed to every _mcu and MCUOperations call.
        /// </summary>
        protected bool _connected;
        protected string _sn;
        protected F32xMCUCommunication _mcu;

        /// <summary>
        /// Starts disconnected, with the default identifier and its own communication object, so no
        /// hardware is touched until _connected becomes true.
        /// </summary>
        public Si5351EngEvb()
        {
            _connected = false;
            _sn = Identifier.EVB_IDENTIFIER;
            _mcu = new F32xMCUCommunication();
        }

        /// <summary>
        /// Chains to the default constructor, which allocates an F32xMCUCommunication that is then
        /// replaced by the caller's instance.
        /// </summary>
        public Si5351EngEvb(F32xMCUCommunication mcu)
            : this()
        {
            _mcu = mcu;
        }

        /// <summary>
        /// Only records the serial number and the flag; it performs no I/O.
        /// </summary>
        public void Open(string evbSerialNumber, bool connect)
        {
            _connected = connect;
            _sn = evbSerialNumber;
        }

        /// <summary>
        /// The setter changes the gate without touching _sn. It can therefore enable hardware
        /// access for a serial number set earlier, or for the default identifier.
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

        public void RunVDDOATestMode()
        {
            // When connected, this opens the link, sends the one-byte command and closes the link.
            // If DoUSBTransaction throws, Close is skipped and the exception is rewrapped with its
            // status. When not connected, nothing is sent.
            byte[] buffer = new byte[1];
            if (_connected)
            {
                try
                {
                    _mcu.Open(_sn);
                    buffer[0] = RUN_VDDOA_TESTMODE_CMD;
                    _mcu.DoUSBTransaction(buffer, 1, 0);
                    _mcu.Close();
                }
                catch (CommunicationException ec)
                {
                    throw new CommunicationException(ec.Status, "RunVDDOATestMode: Error with completing the VDDOA test mode. \r\n" + ec.Message +"\r\n"+ec.StackTrace);
                }
            }
        }

        public void RunVDDOATestMode(byte delay_ms)
        {
            // Follows the same open, send, close sequence as the parameterless overload, but uses
            // RUN_VDDOA_TESTMODE_CMD_V2 and places the delay byte after the command in the buffer.
            byte[] buffer = new byte[2];
            if (_connected)
            {
                try
                {
                    _mcu.Open(_sn);
                    buffer[0] = RUN_VDDOA_TESTMODE_CMD_V2;
                    buffer[1] = delay_ms;
                    _mcu.DoUSBTransaction(buffer, 1, 0);
                    _mcu.Close();
                }
                catch (CommunicationException ec)
                {
                    throw new CommunicationException(ec.Status, "RunVDDOATestMode: Error with completing the VDDOA test mode. \r\n" + ec.Message +"\r\n"+ec.StackTrace);
                }
            }
        }
        
        public void RunC4Toggle(int wait_us)
        {
            // Values under 100 are rejected before the connection check, so this exception is
            // thrown even when disconnected.
            byte minWaitInMicroSeconds = 100;
            if (wait_us < minWaitInMicroSeconds)
            {
                throw new ArgumentOutOfRangeException("delay (us)", "The time to wait for C4 to be high cannot be less than 100 us.");
            }
            // Converts to a count of 100 us units, truncating: 250 gives 2 and 399 gives 3. The
            // cast keeps only the low 8 bits in the default unchecked context, so 25600 (256
            // units) becomes 0.
            byte wait = (byte)(wait_us / minWaitInMicroSeconds);
            byte[] buffer = new byte[2];
            if (_connected)
            {
                try
                {
                    _mcu.Open(_sn);
                    buffer[0] = RUN_C4_TOGGLE_CMD;
                    buffer[1] = wait;
                    _mcu.DoUSBTransaction(buffer, 1, 0);
                    _mcu.Close();
                }
                catch (CommunicationException ec)
                {
                    throw new CommunicationException(ec.Status, "RunC4Toggle: Error with completing the C4 toggle. \r\n" + ec.Message + "\r\n" + ec.StackTrace);
                }
            }
        }

        /// <summary>
        /// Perform a conversion on the ADC of the microcontroller and then calculate the voltage based on the Reference Voltage of the ADC
        /// </summary>
        public double MeasureVoltage(MeasSignal signal)
        {
            // -999 marks a disconnected board. It stays in effect only when _connected is false.
            double rv = 0;
            double adcValue = 0;
            if (_connected)
            {
                try
                {
                    // The mux is switched before the conversion, and the 5 ms sleep gives the
                    // newly selected input time to settle. Every call pays both costs.
                    SelectMeasSignal(signal);
                    System.Threading.Thread.Sleep(5);
                    adcValue = (double)MCUOperations.ReadVoltage(_mcu, _sn);
                   
                    // Scales a 10-bit count against 2.5 and multiplies by 2: 512 counts gives 512
                    // / 1024 * 2.5 * 2 = 2.5 V, and 1023 counts gives about 4.995 V.
                    rv = (adcValue/Math.Pow(2,10))*2.5*2;
                }
                catch (CommunicationException ce)
                {
                    throw new CommunicationException(ce.Status, "MeasureVoltage: Cannot get the voltage measurement for signal " + signal.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
                }
            }
            else
            {
                rv = -999;
            }
            return rv;

        }

        public double MeasureCurrent(MeasCurrSignal signal)
        {
            // Despite its name, this ends up holding the computed current, not a raw ADC count.
            double adcValue = 0;
            // The voltage drop is divided by this value and then multiplied by 1000.
            double meas_r = 20;
            MeasSignal pin = MeasSignal.VDDOA_REG;
            MeasSignal reg = MeasSignal.VDDOA_REG;

            // Each channel's current is derived from the drop between its _PIN and _REG voltages.
            switch (signal)
            {
                case MeasCurrSignal.VDD:
                    pin = MeasSignal.VDD_PIN;
                    reg = MeasSignal.VDD_REG;
                    break;
                case MeasCurrSignal.VDDOA:
                    pin = MeasSignal.VDDOA_PIN;
                    reg = MeasSignal.VDDOA_REG;
                    break;
                case MeasCurrSignal.VDDOB:
                    pin = MeasSignal.VDDOB_PIN;
                    reg = MeasSignal.VDDOB_REG;
                    break;
                case MeasCurrSignal.VDDOC:
                    pin = MeasSignal.VDDOC_PIN;
                    reg = MeasSignal.VDDOC_REG;
                    break;
                case MeasCurrSignal.VDDOD:
                    pin = MeasSignal.VDDOD_PIN;
                    reg = MeasSignal.VDDOD_REG;
                    break;
            }

            // The flag is checked here so a disconnected board returns -999 directly. Otherwise
            // the code would subtract MeasureVoltage's two -999 sentinels and report 0.
            if (_connected)
            {
                try
                {
                    // These are two separate mux selections and conversions, with about 10 ms of
                    // settling in total, so the load can change between them. Example: a pin
                    // reading of 3.30 and a reg reading of 3.28 give 0.02 / 20 * 1000 = 1.0.
                    double voltagePin = this.MeasureVoltage(pin);
                    double voltageReg = this.MeasureVoltage(reg);
                    adcValue = (voltagePin - voltageReg) / meas_r * 1000;
                }
                catch (CommunicationException ce)
                {
                    throw new CommunicationException(ce.Status, "MeasureCurrent: Cannot get the current measurement for signal " +signal.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
                }
            }
            else
            {
                adcValue = -999;
                return adcValue;
            }
            return adcValue;
        }

        /// <summary>
        /// Helper function to set the address and bit for the measurement mux
        /// </summary>
        private void SelectMeasSignal(MeasSignal signal)
        {
            byte addr = 0;
            byte bitShift = 0;
            byte signalValue;

            // Each measurement maps to one mux address and one input bit between 0 and 7.
            switch(signal)
            {
                case MeasSignal.P1V2:
                    addr = MUX_I2C_ADDR_U21;
                    bitShift = 5;
                    break;
                case MeasSignal.P3V3:
                    addr = MUX_I2C_ADDR_U21;
                    bitShift = 6;
                    break;
                case MeasSignal.P5V:
                    addr = MUX_I2C_ADDR_U21;
                    bitShift = 7;
                    break;
                case MeasSignal.VDD_PIN:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 4;
                    break;
                case MeasSignal.VDD_REG:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 5;
                    break;
                case MeasSignal.VDD_SENSE:
                    addr = MUX_I2C_ADDR_U22;
                    bitShift = 2;
                    break;
                case MeasSignal.VDDOA_PIN:
                    addr = MUX_I2C_ADDR_U21;
                    bitShift = 0;
                    break;
                case MeasSignal.VDDOA_REG:
                    addr = MUX_I2C_ADDR_U21;
                    bitShift = 1;
                    break;
                case MeasSignal.VDDOA_SENSE:
                    addr = MUX_I2C_ADDR_U22;
                    bitShift = 4;
                    break;
                case MeasSignal.VDDOB_PIN:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 6;
                    break;
                case MeasSignal.VDDOB_REG:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 7;
                    break;
                case MeasSignal.VDDOB_SENSE:
                    addr = MUX_I2C_ADDR_U22;
                    bitShift = 3;
                    break;
                case MeasSignal.VDDOC_PIN:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 2;
                    break;
                case MeasSignal.VDDOC_REG:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 3;
                    break;
                case MeasSignal.VDDOC_SENSE:
                    addr = MUX_I2C_ADDR_U22;
                    bitShift = 1;
                    break;
                case MeasSignal.VDDOD_PIN:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 0;
                    break;
                case MeasSignal.VDDOD_REG:
                    addr = MUX_I2C_ADDR_U20;
                    bitShift = 1;
                    break;
                case MeasSignal.VDDOD_SENSE:
                    addr = MUX_I2C_ADDR_U22;
                    bitShift = 0;
                    break;
            }

            /// Clear all other inputs
            MCUOperations.DoAWrite(_mcu, _sn, MUX_I2C_ADDR_U20, MUX_WR_CMD, 0x00);
            // All three muxes are zeroed before the chosen one is written. Exactly one input
            // across the three is then selected, even when the new signal is on a different mux
            // than the previous one.
            MCUOperations.DoAWrite(_mcu, _sn, MUX_I2C_ADDR_U21, MUX_WR_CMD, 0x00);
            MCUOperations.DoAWrite(_mcu, _sn, MUX_I2C_ADDR_U22, MUX_WR_CMD, 0x00);

            // Builds a one-hot value from the bit index: bitShift 5 gives 2^5 = 32 (0x20), and bit
            // 7 gives 128, which still fits in a byte.
            signalValue = (byte)(Math.Pow(2, (double)bitShift));
            MCUOperations.DoAWrite(_mcu, _sn, addr, MUX_WR_CMD, signalValue);

        }

        /// <summary>
        /// Get the I2CGPIO setting from the MuC
        /// </summary>
        public PinOption PinGet(Si5351ControlPin pin)
        {
            PinOption option;
            PinDefinition def;
            // A disconnected board reports DISCONNECTED without any I/O.
            if (!_connected)
            {
                option = PinOption.DISCONNECTED;
                return option;
            }

            def = this.GetDefinitionForDUT(pin);

            try
            {
                // Two reads: the port's drive-enable mask and the pin's level. The mask decides
                // between a driven pin and a high-impedance one.
                byte driveState = MCUOperations.QueryDriveState(_mcu, _sn, def._port);
                byte pinState = MCUOperations.ReadPinOnPort(_mcu, _sn, def._port, def._pin);
                // Isolates this pin's bit: pin 5 gives mask 0x20, so ctrl is 0x20 when the pin is
                // driven and 0 otherwise.
                byte ctrl = (byte)(driveState & (byte)Math.Pow(2, (double)def._pin));

                // A driven pin reports its level. Any reading other than 0 or 1 throws
                // ArgumentOutOfRangeException, which passes through the CommunicationException
                // handler unwrapped.
                if (ctrl > 0)
                {
                    if (pinState == 0)
                    {
                        option = PinOption.LOGIC0;
                    }
                    else if (pinState == 1)
                    {
                        option = PinOption.LOGIC1;
                    }
                    else
                    {
                        throw new ArgumentOutOfRangeException(pin.ToString(), "PinGet: the pin state value is not 0 or 1.");
                    }
                }
                else
                {
                    // An undriven pin must read 1, matching PinSet's HIGHZ path, which calls
                    // SetMCUBit after clearing the drive state. A reading of 0 throws.
                    if (pinState != 1)
                    {
                        throw new ArgumentOutOfRangeException(pin.ToString(), "PinGet: the pin state should be a one for the HighZ option.");
                    }
                    option = PinOption.HIGHZ;
                }

                return option;
            }
            catch (CommunicationException ce)
            {
                throw new CommunicationException(ce.Status, "PinGet: Cannot complete the operation. " + ce.Message + "\r\n" + ce.StackTrace);
            }
        }

        /// <summary>
        /// Set the state for I2C GPIO
        /// </summary>
        public void PinSet(Si5351ControlPin pin, PinOption option)
        {
            // Returns silently when disconnected, before option is checked, so DISCONNECTED is
            // rejected only while a board is attached.
            if (!_connected)
            {
                return;
            }

            if (option == PinOption.DISCONNECTED)
            {
                throw new ArgumentOutOfRangeException("pin option", "PinSet: Cannot set a pin to PinOption.DISCONNECTED");
            }

            PinDefinition def = this.GetDefinitionForDUT(pin);
            try
            {
                // HIGHZ first clears the pin's drive state and then sets its bit. This leaves the
                // combination PinGet reports as HIGHZ: drive bit clear and pin reading 1.
                if (option == PinOption.HIGHZ)
                {
                    MCUOperations.ClearDriveState(_mcu, _sn, def._port, def._pin);
                    MCUOperations.SetMCUBit(_mcu, _sn, def._port, def._pin);
                }
                else
                {
                    // For a driven level the bit is written before drive is enabled, so the pin
                    // already carries the requested value when drive turns on.
                    if (option == PinOption.LOGIC0)
                    {
                        MCUOperations.ClearMCUBit(_mcu, _sn, def._port, def._pin);
                    }
                    else if (option == PinOption.LOGIC1)
                    {
                        MCUOperations.SetMCUBit(_mcu, _sn, def._port, def._pin);
                    }
                    MCUOperations.SetDriveState(_mcu, _sn, def._port, def._pin);
                }
            }
            catch (CommunicationException ce)
            {
                throw new CommunicationException("PinSet: Cannot set the pin. " + ce.Message + "\r\n" + ce.StackTrace);
            }
        }

        /// <summary>
        /// Get the port and pin location for the designation into MCU
        /// </summary>
        private PinDefinition GetDefinitionForDUT(Si5351ControlPin pin)
        {
            // Every control pin sits on port 0, at consecutive pins 0 to 6. The default branch
            // returns the same location as C0_MCU.
            switch(pin)
            {
                case Si5351ControlPin.C0_MCU:
                    return new PinDefinition(0x00, 0x00);
                case Si5351ControlPin.C1_MCU:
                    return new PinDefinition(0x00, 0x01);
                case Si5351ControlPin.C2_MCU:
                    return new PinDefinition(0x00, 0x02);
                case Si5351ControlPin.C3_MCU:
                    return new PinDefinition(0x00, 0x03);
                case Si5351ControlPin.C4_MCU:
                    return new PinDefinition(0x00, 0x04);
                case Si5351ControlPin.XA_MCU:
                    return new PinDefinition(0x00, 0x05);
                case Si5351ControlPin.DRV1_MCU:
                    return new PinDefinition(0x00, 0x06);
                default:
                    return new PinDefinition(0x00, 0x00);
            }
        }

        public SignalState SignalGet(Si5351BoardControl signal)
        {
            SignalState state;
            PinDefinition def;
            byte pinState;
            // Returns Disconnected without any I/O when no board is attached.
            if (!_connected)
            {
                state = SignalState.Disconnected;
                return state;
            }

            // A null result means the signal is not on the expander, so it is read as a
            // microcontroller pin instead.
            SignalValues gpioValues = GetGPIOValuesForSignal(signal);
            if (gpioValues == null)
            {
                def = this.GetDefinition(signal);
                try
                {
                    pinState = MCUOperations.ReadPinOnPort(_mcu, _sn, def._port, def._pin);
                    // Any nonzero pin reading counts as Logic1.
                    if (pinState == 0)
                    {
                        state = SignalState.Logic0;
                    }
                    else
                    {
                        state = SignalState.Logic1;
                    }
                    return state;
                }
                catch (CommunicationException ce)
                {
                    throw new CommunicationException("SignalGet: Cannot read the desired signal " + signal.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
                }
            }
            else
            {
                try
                {
                    // Masks the bit and then shifts it down. Example: bit 5 with rv 0xA0 gives
                    // 0xA0 & 0x20 = 0x20, which shifted right by 5 is 1.
                    byte shift = (byte)Math.Pow(2, (double)gpioValues.bit);
                    byte rv = MCUOperations.DoARead(_mcu, _sn, gpioValues.addr, gpioValues.rd);
                    byte sig = (byte)((rv & shift) >> (gpioValues.bit));
                    if (sig == 0)
                    {
                        state = SignalState.Logic0;
                    }
                    else if (sig == 1)
                    {
                        state = SignalState.Logic1;
                    }
                    else
                    {
                        throw new Exception("SignalGet: The logic is not correct. The value should be a one or a zero for the test. actual bit = " + sig.ToString());
                    }

                }
                catch (CommunicationException ce)
                {
                    throw new CommunicationException("SignalGet: Cannot read the desired signal " + signal.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
                }
            }
            return state;
        }

        public void SignalSet(Si5351BoardControl signal, SignalState state)
        {
            // Does nothing when disconnected.
            if (!_connected)
            {
                return;
            }

            SignalValues gpioValues = GetGPIOValuesForSignal(signal);
            PinDefinition def;
            if (gpioValues == null)
            {
                def = this.GetDefinition(signal);
                try
                {
                    // On a microcontroller pin only Logic0 and Logic1 write anything; Disconnected
                    // leaves the pin untouched.
                    if (state == SignalState.Logic0)
                    {
                        MCUOperations.ClearMCUBit(_mcu, _sn, def._port, def._pin);
                    }
                    else if (state == SignalState.Logic1)
                    {
                        MCUOperations.SetMCUBit(_mcu, _sn, def._port, def._pin);
                    }
                }
                catch (CommunicationException ce)
                {
                    throw new CommunicationException("SignalSet: Cannot set the desired signal " + signal.ToString() + " to state " + state.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
                }
            }
            else
            {
                try
                {
                    // Read-modify-write on expander port 1, so the other seven signals in that
                    // byte are written back as they were read. The byte is read from the rd
                    // register and written to the wr register.
                    byte value = MCUOperations.DoARead(_mcu, _sn, gpioValues.addr, gpioValues.rd);
                    byte newValue = 0x00;
                    if (state == SignalState.Logic0)
                    {
                        newValue = MCUOperations.ClearBit(gpioValues.bit, value);
                    }
                    else if (state == SignalState.Logic1)
                    {
                        newValue = MCUOperations.SetBit(gpioValues.bit, value);
                    }
                    MCUOperations.DoAWrite(_mcu, _sn, gpioValues.addr, gpioValues.wr, newValue);
                }
                catch (CommunicationException ce)
                {
                    throw new CommunicationException(ce.Status, "SignalSet: Cannot set the desired signal " + signal.ToString() + " to state " + state.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
                }
            }
        }

        /// <summary>
        /// Only the eight signals on expander U5 port 1 get a SignalValues. Every other signal
        /// returns null, so callers fall back to GetDefinition.
        /// </summary>
        private SignalValues GetGPIOValuesForSignal(Si5351BoardControl signal)
        {
            byte gpioAddr = GPIO_I2C_ADDR_U5;
            byte wr = (byte)0;
            byte rd = (byte)0;
            byte bit = (byte)0;
            switch(signal)
            {
                case Si5351BoardControl.I2C_C0_EN:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 0;
                    break;
                case Si5351BoardControl.I2C_C1_EN:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 1;
                    break;
                case Si5351BoardControl.I2C_C2_EN:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 2;
                    break;
                case Si5351BoardControl.I2C_C3_EN:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 3;
                    break;
                case Si5351BoardControl.CLKIN_RELAY:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 4;
                    break;
                case Si5351BoardControl.VC_RELAY:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 5;
                    break;
                case Si5351BoardControl.SPARE_RELAY:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 6;
                    break;
                case Si5351BoardControl.RELAY_TP:
                    wr = 0x03;
                    rd = GPIO_READ_PORT_1;
                    bit = 7;
                    break;
                default:
                    return null;
            }
            return (new SignalValues() { addr = gpioAddr, bit = bit, rd = rd, wr = wr });
        }

        /// <summary>
        /// Maps the remaining board signals to microcontroller port 2 (TERM_EN through MCU_P27 on
        /// pins 0 to 7) and port 3 (FAIL_LED on pin 0, PASS_LED on pin 1). Any name without a case
        /// throws.
        /// </summary>
        private PinDefinition GetDefinition(Si5351BoardControl name)
        {
            switch (name)
            {
                case Si5351BoardControl.DRV1_ENB:
                    return new PinDefinition(0x02, 0x02);
                case Si5351BoardControl.FAIL_LED:
                    return new PinDefinition(0x03, 0x00);
                case Si5351BoardControl.MCU_P23:
                    return new PinDefinition(0x02, 0x03);
                case Si5351BoardControl.MCU_P24:
                    return new PinDefinition(0x02, 0x04);
                case Si5351BoardControl.MCU_P25:
                    return new PinDefinition(0x02, 0x05);
                case Si5351BoardControl.MCU_P26:
                    return new PinDefinition(0x02, 0x06);
                case Si5351BoardControl.MCU_P27:
                    return new PinDefinition(0x02, 0x07);
                case Si5351BoardControl.PASS_LED:
                    return new PinDefinition(0x03, 0x01);
                case Si5351BoardControl.TERM_EN:
                    return new PinDefinition(0x02, 0x00);
                case Si5351BoardControl.XA_ENB:
                    return new PinDefinition(0x02, 0x01);
                default:
                    throw new ArgumentOutOfRangeException("pin name", "invalid pin name = " + name.ToString());
            }
        }

        /// <summary>
        /// Selects one of three preset R2 codes, and an undefined VoltageType leaves R2 at 0.
        /// Returns without I/O when disconnected.
        /// </summary>
        public void SetSupply(PowerSupply supply, VoltageType voltage)
        {
            if (!_connected)
            {
                return;
            }

            byte r2Resistance_Ohms = 0;
            switch (voltage)
            {
                case VoltageType.P1V8:
                    r2Resistance_Ohms = DIGIPOT_R2_VALUE_1V8;
                    break;
                case VoltageType.P2V5:
                    r2Resistance_Ohms = DIGIPOT_R2_VALUE_2V5;
                    break;
                case VoltageType.P3V3:
                    r2Resistance_Ohms = DIGIPOT_R2_VALUE_3V3;
                    break;
            }
            this.SetDigipot(supply, r2Resistance_Ohms);
        }

        public void SetSupply(PowerSupply supply, double voltageVolts)
        {
            if (!_connected)
            {
                return;
            }

            byte r2Resistance_Ohms = 0;
            // Computes the R2 position from the target voltage. 3.3 V gives (4.125 - 1) * 62 =
            // 193.75, which rounds to 194. Targets below 0.8 V give a negative position and clamp
            // to 0. Above about 4.09 V the position exceeds 255 and clamps to 255.
            double digipotR2Position = ((voltageVolts / 0.8 - 1) * 62);

            if (Math.Sign(digipotR2Position) == -1)
            {
                r2Resistance_Ohms = 0;
            }
            else if (digipotR2Position > 255)
            {
                r2Resistance_Ohms = 255;
            }
            else
            {
                // Math.Round defaults to round-half-to-even, so 77.5 (for 1.8 V) becomes 78.
                r2Resistance_Ohms = (byte)Math.Round((voltageVolts / 0.8 - 1) * 62);
            }

            this.SetDigipot(supply, r2Resistance_Ohms);
        }

        public void EnableSupply(PowerSupply supply, bool enable)
        {
            if (!_connected)
            {
                return;
            }

            // Fills in the supply's enable bit.
            SupplyProfile profile = this.GetProfile(supply);

            try
            {
                // Read-modify-write on expander port 0: read register 0, set or clear the supply's
                // bit, then write register 2. The other supplies' enable bits keep the values
                // read. Example: VDDOA uses bit 4, so a read of 0x05 becomes 0x15 when enabling.
                byte rd = MCUOperations.DoARead(_mcu, _sn, GPIO_I2C_ADDR_U5, GPIO_READ_PORT_0);
                byte wr = 0;
                if (!enable)
                {
                    wr = MCUOperations.ClearBit(profile.gpioPin, rd);
                }
                else
                {
                    wr = MCUOperations.SetBit(profile.gpioPin, rd);
                }
                MCUOperations.DoAWrite(_mcu, _sn, GPIO_I2C_ADDR_U5, 0x02, wr);
            }
            catch (CommunicationException ce)
            {
                throw new CommunicationException(ce.Status, "EnableSupply: Cannot complete the function. supply " + supply.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
            }
        }

        public byte ReadDigipotR2Port(PowerSupply supply)
        {
            // Unlike most public methods, this does not check _connected.
            SupplyProfile profile = this.GetProfile(supply);

            try
            {
                // Sends the read instruction for the R2 port before reading the byte back, so
                // these two calls must stay in this order.
                MCUOperations.Digipot5254WriteInstruction(_mcu,
                    _sn, profile.I2CAddress, profile.portR2);
                return MCUOperations.Digipot5254Read(_mcu,
                                           _sn, profile.I2CAddress, profile.portR2);
            }
            catch (CommunicationException ce)
            {
               throw new CommunicationException(ce.Status, "ReadDigipotR2: Cannot read the supply " + supply.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
            }
        }

        public void SetDigipot(PowerSupply supply, byte digipotR2Value)
        {
            // Does not check _connected itself; the SetSupply overloads do. R1 is written first
            // with the fixed DIGIPOT_R1_VALUE and then R2. The separate try blocks let the message
            // name the write that failed, and a failed R1 write stops before R2 is written.
            SupplyProfile profile = this.GetProfile(supply);
            try
            {
                MCUOperations.Digipot5254Write(_mcu, _sn, profile.I2CAddress, profile.portR1, Si5351EngEvb.DIGIPOT_R1_VALUE);
            }
            catch (CommunicationException ce)
            {
                throw new CommunicationException(ce.Status, "SetDigipot: Cannot set the supply " + supply.ToString() + " R1 value = " + Si5351EngEvb.DIGIPOT_R1_VALUE.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
            }

            try
            {
                MCUOperations.Digipot5254Write(_mcu, _sn, profile.I2CAddress, profile.portR2, digipotR2Value);
            }
            catch (CommunicationException ce)
            {
                throw new CommunicationException(ce.Status, "SetDigipot: Cannot set the supply " + supply.ToString() + " R2 value = " + digipotR2Value.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
            }
        }

        private SupplyProfile GetProfile(PowerSupply supply)
        {
            // Builds a fresh profile on each call. U15 serves VDD (R1 port 2, R2 port 1) and VDDOB
            // (3, 4). U12 serves VDDOC (3, 4) and VDDOD (2, 1), and U17 serves only VDDOA. The
            // enable bits 0 to 4 are all distinct. An undefined supply leaves every field at zero.
            SupplyProfile profile = new SupplyProfile();
            switch (supply)
            {
                case PowerSupply.VDD:
                    profile.I2CAddress = DIGIPOT_I2C_ADDR_U15;
                    profile.gpioPin = 0x02;
                    profile.portR1 = MCUOperations.DigipotPort.Port2;
                    profile.portR2 = MCUOperations.DigipotPort.Port1;
                    break;
                case PowerSupply.VDDOA:
                    profile.I2CAddress = DIGIPOT_I2C_ADDR_U17;
                    profile.gpioPin = 0x04;
                    profile.portR1 = MCUOperations.DigipotPort.Port2;
                    profile.portR2 = MCUOperations.DigipotPort.Port1;
                    break;
                case PowerSupply.VDDOB:
                    profile.I2CAddress = DIGIPOT_I2C_ADDR_U15;
                    profile.gpioPin = 0x03;
                    profile.portR1 = MCUOperations.DigipotPort.Port3;
                    profile.portR2 = MCUOperations.DigipotPort.Port4;
                    break;
                case PowerSupply.VDDOC:
                    profile.I2CAddress = DIGIPOT_I2C_ADDR_U12;
                    profile.gpioPin = 0x01;
                    profile.portR1 = MCUOperations.DigipotPort.Port3;
                    profile.portR2 = MCUOperations.DigipotPort.Port4;
                    break;
                case PowerSupply.VDDOD:
                    profile.I2CAddress = DIGIPOT_I2C_ADDR_U12;
                    profile.gpioPin = 0x00;
                    profile.portR1 = MCUOperations.DigipotPort.Port2;
                    profile.portR2 = MCUOperations.DigipotPort.Port1;
                    break;
            }
            return profile;
        }
    }
}
