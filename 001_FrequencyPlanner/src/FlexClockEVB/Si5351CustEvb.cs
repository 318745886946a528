using System;
using System.Linq;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
    public class Si5351CustEvb
    {

        private const byte MUX_I2C_ADDR_U6 = 0x4C;
        private const byte MUX_I2C_ADDR_U7 = 0x4D;
        private const byte PORT_VDD_CTRL = 2;   // EN_PROG_VOLT, VDD control
        private const byte EN_PROG_VOLT_PIN = 6;
        private const byte MUX_RD_CMD = 0x00;   // read MUX
        private const byte MUX_WR_CMD = 0x01;   // write MUX

        
        private bool _connected;   // true if evb connected
        string _sn;

        private F32xMCUCommunication _mcu;
         
        /// <summary>
        /// label pin states 
        /// </summary>
        public enum PinOption
        {
            LOGIC_1,
            LOGIC_0,      //if not HIGHZ, pin is set to logic 0
            DISCONNECTED, //pin is not driving
            HIGHZ        //pin is not driving (HIGHZ overrides this setting if true) 
        }
        /// <summary>
        /// PIN NAMES for Si5350 PKGs v1.3
        /// </summary>
       
        public enum PinName
        {
            P4_DRIVE,
            P3_DRIVE,
            P2_DRIVE,
            P1_DRIVE,
            P0_DRIVE,
            P0_PRG_DRV,
            P1_PRG_DRV,
            P3_PRG_DRV,
            P4_PRG_DRV,
            PASS_LED,
            FAIL_LED
        }

        /// <summary>
        /// Si5351 Custom Buffer supply enums
        /// </summary>
        public enum PowerSupply
        {
            VDD = 4,
            VDDOA = 0,
            VDDOB = 1,
            VDDOC = 2,
            VDDOD = 3,
            VDD_PRG = 5
        }

        /// <summary>
        /// This holds the port 2 bit that switches one supply rail.
        /// </summary>
        private class SupplyProfile
        {
            public byte pin;
        }


        
        /// <summary>
        /// EVB voltage/currents measurement values
        ///     used to create table index for the MCU 
        /// </summary>
        public enum MeasVoltSignal
        {
            VDDOA,
            VDDOB,
            VDDOC,
            VDDOD,
            VDD,
            VDD_PRG,
            P5V,         //the supply on the EVB for the SI5350
            P3V3,        //the vdd supply
            VDDOA_pin,   //PCB supply connection, actual voltage may differ
            VDDOB_pin,
            VDDOC_pin,
            VDDOD_pin,
            VDD_pin
        };

        /// <summary>
        /// EVB current measurement values
        ///     used to create table index for the MCU 
        /// </summary>
        public enum MeasCurrSignal
        {
            VDDOA,
            VDDOB,
            VDDOC,
            VDDOD,
            VDD
        };
                                   
                                        

        /// <summary>
        /// object for individual pin set/clear information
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

        public Si5351CustEvb()
        {
            // The default identifier is used as the serial number until Open supplies one.
            _sn = Identifier.EVB_IDENTIFIER;
            _mcu = new F32xMCUCommunication();
        }



        /// <summary>
        /// open si5350 Evb
        /// </summary>
        /// <param name="evbSerialNumber"></param>
        /// <param name="connect"></param>
        public void Open(String evbSerialNumber, Boolean connect)
        {
            _connected = connect;
            _sn = evbSerialNumber;
            
        }

        /// <summary>
        /// get/set the connected state of the mux on the EVB
        /// </summary>
        public bool Connected
        {
            get { return _connected; }
            set { _connected = value; }
        }

        /// <summary>
        /// Selct/deselect programming SI5350/53
        ///  this is to unload the clock cable when not programming, prevent contention
        /// </summary>
        /// <param name="enable"></param>
        public void SelectProgComm(bool enable)
        {
            // When not connected, this returns silently and changes nothing on the board.
            if (_connected == false)
                return;
            try
            {

                if (enable == true)
                {
                    // This selects the programming path on port 1 bit 3 while set, and releases
                    // the clock line when cleared.
                    MCUOperations.SetMCUBit(_mcu, _sn, 1,3);
                }
                else
                {
                    MCUOperations.ClearMCUBit(_mcu, _sn, 1,3);
                }
            }
            catch (CommunicationException er)
            {
                throw new CommunicationException("SelectProgComm: Cannot set or clear the SEL_5350_PROG pin " +
                                                 "on the MCU. " + er.Message + "\r\n" + er.StackTrace);
            }
        }



        /// <summary>
        ///  measure voltage     
        /// </summary>
        /// <param name="signal">
        /// VDDOA      VDD Supply pin for Output A
        /// VDDOB      VDD Supply pin for Output B
        /// VDDOC      VDD Supply pin for Output C
        /// VDDOD      VDD Supply pin for Output D
        /// VDD        VDD Supply pin for SI5350/53 device
        /// VDD_PRG    VDD supply for the programming supply
        /// P5V        the 5V supply on the EVB, used for signal level determination 
        /// P3V3       the VDD supply (3.3v) on the EVB
        /// VDDOA_pin  the actual pin voltage of VDDOA, may be different due to parasitic losses.
        /// VDDOB_pin  the actual pin voltage of VDDOB, may be different due to parasitic losses.
        /// VDDOC_pin  the actual pin voltage of VDDOC, may be different due to parasitic losses.
        /// VDDOD_pin  the actual pin voltage of VDDOD, may be different due to parasitic losses.
        /// VDD_pin    the actual pin voltage of VDD, may be different due to parasitic losses.
        /// </param>
        /// <returns>voltage in volts</returns>
        public Double MeasureVoltage(MeasVoltSignal signal)
        {
            double actual = 0;
            if (_connected == true)
            {
                try
                {
                    SelectMeasSignal(signal);
                    // This gives the newly selected mux path 10 ms to settle before the ADC read.
                    System.Threading.Thread.Sleep(10);
                    double totalValue = MCUOperations.ReadVoltage(_mcu,_sn);
                // NOTE: r1 = r2 = r3 = r4 on resistor divider network
                if (signal == MeasVoltSignal.P5V)
                    actual = ((totalValue / 1024) * 2.50) * 2.403921568627451;
                else
                    actual = ((totalValue / 1024) * 2.50) * 2;
                }
                catch (CommunicationException er)
                {
                    int comError = er.Status;
                    // The MCU status is carried into the rethrown exception, so callers can still
                    // branch on it.
                    throw new CommunicationException(comError, "MeasureVoltage: Cannot get the voltage measurement for signal "+signal.ToString()+"\r\n" + er.Message + "\r\n" + er.StackTrace);
                }
            }
            else
                actual = -999;

            return actual;
        }

        /// <summary>
        /// measure the current used by various rails
        /// </summary>
        /// <param name="signal">VDDOA      VDD Supply pin for Output A
        ///                      VDDOB      VDD Supply pin for Output B
        ///                      VDDOC      VDD Supply pin for Output C
        ///                      VDDOD      VDD Supply pin for Output D
        ///                      VDD        VDD Supply pin for SI5350/53 device
        /// </param>
        /// <returns>current in mA</returns>
        public Double MeasureCurrent(MeasCurrSignal signal)
        {

            double actual=0;
            // These are initialised because the switch has no default, and C# requires definite
            // assignment before use.
            MeasVoltSignal vPin = MeasVoltSignal.VDDOA, vCurr = MeasVoltSignal.VDDOA;
            // This is a nominal value, so the computed current carries the coil's resistance
            // tolerance.
            double rCoil = 20;   // EVB coil resistance(nominal) in ohms
            double vPinMeasured, vCurrMeasured;

            if (_connected == true)
            {
                switch (signal)
                {
                    case MeasCurrSignal.VDDOA:
                        vPin = MeasVoltSignal.VDDOA_pin;
                        vCurr = MeasVoltSignal.VDDOA;
                        break;
                    case MeasCurrSignal.VDDOB:
                        vPin = MeasVoltSignal.VDDOB_pin;
                        vCurr = MeasVoltSignal.VDDOB;
                        break;
                    case MeasCurrSignal.VDDOC:
                        vPin = MeasVoltSignal.VDDOC_pin;
                        vCurr = MeasVoltSignal.VDDOC;
                        break;
                    case MeasCurrSignal.VDDOD:
                        vPin = MeasVoltSignal.VDDOD_pin;
                        vCurr = MeasVoltSignal.VDDOD;
                        break;
                    case MeasCurrSignal.VDD:
                        vPin = MeasVoltSignal.VDD_pin;
                        vCurr = MeasVoltSignal.VDD;
                        break;
                }
                try
                {
                    vCurrMeasured = MeasureVoltage(vCurr); //get the coil voltage
                    // An exact 0 V reading on the coil side returns 0 mA without reading the pin
                    // side.
                    if(vCurrMeasured==0)
                        return(0); //coil not connected
                    vPinMeasured = MeasureVoltage(vPin);
                    // The current is the drop across the 20 ohm coil, from the pin-side reading
                    // minus the coil-side reading. For example, 3.30 V and 3.28 V give 0.02 / 20 =
                    // 1 mA. The sign is negative when the pin side reads lower.
                    actual = ((vPinMeasured - vCurrMeasured) / rCoil) * 1000;   //scaled to mA
                }
                catch (CommunicationException er)
                {
                    int comError = er.Status;
                    throw new CommunicationException(comError, "MeasureCurrent: Cannot get the current measurement for signal " + signal.ToString() + "\r\n" + er.Message + "\r\n" + er.StackTrace);
                }
            }
            else
                actual = -999;

            return actual;
        }

        public double MeasureCurrentAverage(MeasCurrSignal signal)
        {
		    double currAvg = 0;
		    int count=10;

		    for (int i=0; i<count; i++) 
			    currAvg += MeasureCurrent(signal);

		    // Each sample does two mux selections, each followed by a 10 ms wait, so ten samples
		    // take at least 200 ms. Samples that return 0 for an unconnected coil still count in
		    // the divisor. When not connected, every sample is -999, so the average is also -999.
		    return currAvg/(count*1.0);
        }


        /// <summary>
        /// select the signal to be measured.
        /// Uses two MUX to select from 13 signals
        /// </summary>
        /// <param name="signal">VDDOA      VDD Supply pin for Output A
        ///                      VDDOB      VDD Supply pin for Output B
        ///                      VDDOC      VDD Supply pin for Output C
        ///                      VDDOD      VDD Supply pin for Output D
        ///                      VDD        VDD Supply pin for SI5350/53 device
        ///                      VDD_PRG    VDD supply for the programming supply
        ///                      P5V        the 5V supply on the EVB, used for signal level determination 
        ///                      P3V3       the VDD supply (3.3v) on the EVB
        ///                      VDDOA_pin  the actual pin voltage of VDDOA, may be different due to parasitic losses.
        ///                      VDDOB_pin  the actual pin voltage of VDDOB, may be different due to parasitic losses.
        ///                      VDDOC_pin  the actual pin voltage of VDDOC, may be different due to parasitic losses.
        ///                      VDDOD_pin  the actual pin voltage of VDDOD, may be different due to parasitic losses.
        ///                      VDD_pin    the actual pin voltage of VDD, may be different due to parasitic losses.
        /// </param>
        private void SelectMeasSignal(MeasVoltSignal signal)
        {
            byte i2cAddr = 0x00, muxSignal = 0x00;
            switch (signal)
            {
                case MeasVoltSignal.VDDOA:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x00;
                    break;
                case MeasVoltSignal.VDDOB:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x01;
                    break;
                case MeasVoltSignal.VDDOC:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x02;
                    break;
                case MeasVoltSignal.VDDOD:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x03;
                    break;
                case MeasVoltSignal.VDD:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x04;
                    break;
                case MeasVoltSignal.VDD_PRG:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x05;
                    break;
                case MeasVoltSignal.P3V3:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x07;
                    break;
                case MeasVoltSignal.P5V:
                    i2cAddr = MUX_I2C_ADDR_U6;
                    muxSignal = 0x06;
                    break;
                case MeasVoltSignal.VDDOA_pin:
                    i2cAddr = MUX_I2C_ADDR_U7;
                    muxSignal = 0x00;
                    break;
                case MeasVoltSignal.VDDOB_pin:
                    i2cAddr = MUX_I2C_ADDR_U7;
                    muxSignal = 0x01;
                    break;
                case MeasVoltSignal.VDDOC_pin:
                    i2cAddr = MUX_I2C_ADDR_U7;
                    muxSignal = 0x02;
                    break;
                case MeasVoltSignal.VDDOD_pin:
                    i2cAddr = MUX_I2C_ADDR_U7;
                    muxSignal = 0x03;
                    break;
                case MeasVoltSignal.VDD_pin:
                    i2cAddr = MUX_I2C_ADDR_U7;
                    muxSignal = 0x04;
                    break;
            }

            // reset both secondary muxes to 0 on EVB
            MCUOperations.DoAWrite(_mcu,_sn,MUX_I2C_ADDR_U6, MUX_WR_CMD, 0x00);
            MCUOperations.DoAWrite(_mcu,_sn,MUX_I2C_ADDR_U7, MUX_WR_CMD, 0x00);

            // set the signal path for the required signal
            MCUOperations.DoAWrite(_mcu,_sn,i2cAddr, MUX_WR_CMD, (byte)Math.Pow(2, muxSignal));
        }

        /// <summary>
        /// Enable or disable VDD-PRG supply
        /// </summary>
        /// <param name="enable"></param>
        public void EnableProgVoltage(bool enable)
        {
            // When not connected, this returns silently and changes nothing on the board.
            if (_connected == false)
                return;
            try{
                   if (enable == true)
                    {
                        //port 2 pin6 en_prog_volt is active low
                        MCUOperations.ClearMCUBit(_mcu,_sn,PORT_VDD_CTRL,EN_PROG_VOLT_PIN);
                    }
                    else
                    {
                        MCUOperations.SetMCUBit(_mcu,_sn,PORT_VDD_CTRL,EN_PROG_VOLT_PIN);
                    }
            }
            catch (CommunicationException er)
            {
                throw new CommunicationException(er.Status, "EnableProgVoltage: Cannot complete the function.\r\n" + er.Message + "\r\n" + er.StackTrace);
            }
        }

        /// <summary>
        /// Enable or disable supply connections
        /// </summary>
        /// <param name="supply">
        ///      VDD            vdd supply, current measurements and soft reset 
        ///      VDDOA          vdd supply for output A, current measurements and soft reset 
        ///      VDDOB          vdd supply for output B, current measurements and soft reset 
        ///      VDDOC          vdd supply for output C, current measurements and soft reset 
        ///      VDDOD          vdd supply for output D, current measurements and soft reset 
        ///      VDD_PRG        vdd supply for programming voltage 
        /// </param>
        /// <param name="enable"></param>
        public void EnableSupply(PowerSupply supply, bool enable)
        {
            // When not connected, this returns silently and changes nothing on the board.
            if (_connected == false)
                return;

            SupplyProfile profile = GetProfile(supply);
            try
            {
                if (enable == true)
                {
                    // The supply enables on port 2 are active low: clearing the bit turns the rail
                    // on and setting it turns the rail off.
                    MCUOperations.ClearMCUBit(_mcu,_sn,PORT_VDD_CTRL,profile.pin);
                }
                else
                {
                    MCUOperations.SetMCUBit(_mcu,_sn,PORT_VDD_CTRL,profile.pin);
                }
            }
            catch (CommunicationException er)
            {
                throw new CommunicationException(er.Status, "EnableSupply: Cannot complete the function. supply "+supply.ToString()+" pin "+profile.pin.ToString()+ "\r\n" + er.Message + "\r\n" + er.StackTrace);
            }
        }

        /// <summary>
        /// get the profile of the required supply
        /// </summary>
        /// <param name="supply">
        ///      VDD            vdd supply, current measurements and soft reset 
        ///      VDDOA          vdd supply for output A, current measurements and soft reset 
        ///      VDDOB          vdd supply for output B, current measurements and soft reset 
        ///      VDDOC          vdd supply for output C, current measurements and soft reset 
        ///      VDDOD          vdd supply for output D, current measurements and soft reset 
        ///      VDD_PRG        vdd supply for programming voltage 
        /// </param>
        /// <returns></returns>
        private SupplyProfile GetProfile(PowerSupply supply)
        {
            SupplyProfile profile = new SupplyProfile();

            switch (supply)
            {
                case PowerSupply.VDD:
                    profile.pin = 0;
                    break;
                case PowerSupply.VDDOA:
                    profile.pin = 1;
                    break;
                case PowerSupply.VDDOB:
                    profile.pin = 2;
                    break;
                case PowerSupply.VDDOC:
                    profile.pin = 3;
                    break;
                case PowerSupply.VDDOD:
                    profile.pin = 4;
                    break;
                case PowerSupply.VDD_PRG:
                    // VDD_PRG rail switching uses pin 5 of port 2. This is separate from
                    // EN_PROG_VOLT on pin 6, which EnableProgVoltage drives.
                    profile.pin = 5;
                    break;

            }
            return(profile);
        }


        public void PinSet(PinName name, PinOption option)
        {
            // When not connected, this returns silently and changes nothing on the board.
            if (_connected == false)
                return;

            // DISCONNECTED can only be reported by PinGet, when the board is not connected. It is
            // not a state that can be written.
            if (option == PinOption.DISCONNECTED)
                throw new ArgumentOutOfRangeException("pin option", "PinSet: Cannot set a pin to PinOption.DISCONNECTED");

            PinDefinition _pin = GetDefinition(name);

            try
            {
				if (option == PinOption.HIGHZ)
				{
				  // High-Z: set pin in port register, and clear it in port drive state
					MCUOperations.ClearDriveState(_mcu,_sn,_pin._port,_pin._pin); //disable port drive
					MCUOperations.SetMCUBit(_mcu,_sn,_pin._port,_pin._pin);  //set the bit in port
				}
				else
				{
					PinOption logicState;
                    if (option == PinOption.LOGIC_0)
                        logicState = PinOption.LOGIC_0;
					else if (option == PinOption.LOGIC_1)
						logicState = PinOption.LOGIC_1;
					else 
						logicState = PinOption.HIGHZ; //last resort

					// The port latch is written before drive is enabled, so the pin starts driving
					// the requested level rather than whatever was latched before.
					if (logicState == PinOption.LOGIC_1)
					    MCUOperations.SetMCUBit(_mcu,_sn,_pin._port,_pin._pin); //set the bit in port
					else if (logicState == PinOption.LOGIC_0)
						MCUOperations.ClearMCUBit(_mcu,_sn,_pin._port,_pin._pin); //clear it in port	

					MCUOperations.SetDriveState(_mcu,_sn,_pin._port,_pin._pin); //enable port drive
				}
 
            }
            catch (CommunicationException er)
            {
                throw new CommunicationException("PinSet: Cannot set the pin. " + er.Message + "\r\n" + er.StackTrace);
            }

        }

        /// <summary>
        /// get the value of a EVB PIN.
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public PinOption PinGet(PinName name)
        {
            byte b;
            PinOption _pinOption;

            // When not connected, this reports DISCONNECTED without touching the MCU.
            if (_connected == false)
                return PinOption.DISCONNECTED;

            PinDefinition _pin = GetDefinition(name);

            try
            {
                // The cast keeps only the low byte of the returned port mask.
                byte pinDriveState = (byte)MCUOperations.QueryDriveState(_mcu, _sn, _pin._port);
                byte readPin = (byte)MCUOperations.ReadPinOnPort(_mcu, _sn, _pin._port, _pin._pin);

                // the drive state and read pin should match unless it is HIGHZ

                // check if pin is outputting
                b = (byte)(pinDriveState & (byte)(Math.Pow(2, _pin._pin)));
                // A clear drive bit is reported as HIGHZ, and the pin must then read 1, otherwise
                // this throws. With the bit set, the read level alone gives LOGIC_0 or LOGIC_1.
                if (b == 0)
                {   // if not, then it should be hi
                    if (readPin == 0x01)
                    {
                        _pinOption = PinOption.HIGHZ;
                    }
                    else
                    {
                        throw new ArgumentOutOfRangeException("pin state", "PinGet: the pin state should be a one for the HighZ option.");
                    }
                }
                else
                {
                    if (readPin == 0x00)
                        _pinOption = PinOption.LOGIC_0;
                    else if (readPin == 0x01)
                        _pinOption = PinOption.LOGIC_1;
                    else
                        throw new ArgumentOutOfRangeException("pin state", "PinGet: the pin state value is not 0 or 1.");
                }

            }
            catch (CommunicationException er)
            {
                int comError = er.Status;
                throw new CommunicationException(comError, "PinGet: Cannot complete the operation. " + er.Message + "\r\n" + er.StackTrace);
            }
            return (_pinOption);
        }

        /// <summary>
        /// match pin naming from header file
        /// </summary>
        /// <param name="name">
        /// P4_DRIVE 
        /// P3_DRIVE 
        /// P2_DRIVE 
        /// P1_DRIVE 
        /// P0_DRIVE 
        /// P0_PRG_DRV,
        /// P1_PRG_DRV
        /// P3_PRG_DRV
        /// P4_PRG_DRV
        /// PASS_LED
        /// FAIL_LED
        /// </param>
        /// <returns></returns>
        private PinDefinition GetDefinition(PinName name)
        {

                switch (name)
                {
                    //        Port 0         Port 3
                    // b7 UNASSIGNED   b7 PRGM_P4_DR
                    // b6 UNASSIGNED   b6 PRGM_P3_DR
                    // b5 UNASSIGNED   b5 PRGM_P0_DR
                    // b4 P4_DRIVE     b4 UNASSIGNED
                    // b3 P3_DRIVE     b3 UNASSIGNED
                    // b2 P2_DRIVE     b2 UNASSIGNED
                    // b1 P1_DRIVE     b1 PASS_LED
                    // b0 P0_DRIVE     b0 FAIL_LED

                    case PinName.P4_DRIVE:
                        return new PinDefinition(0x00, 0x04);
                    case PinName.P3_DRIVE:
                        return new PinDefinition(0x00, 0x03);
                    case PinName.P2_DRIVE:
                        return new PinDefinition(0x00, 0x02);
                    case PinName.P1_DRIVE:
                        return new PinDefinition(0x00, 0x01);
                    case PinName.P0_DRIVE:
                        return new PinDefinition(0x00, 0x00);
                    case PinName.P0_PRG_DRV:
                        return new PinDefinition(0x03, 0x05);
                    case PinName.P1_PRG_DRV:
                        return new PinDefinition(0x03, 0x06);
                    case PinName.P3_PRG_DRV:
                        return new PinDefinition(0x03, 0x06);
                    case PinName.P4_PRG_DRV:
                        return new PinDefinition(0x03, 0x07);
                    case PinName.PASS_LED:
                        return new PinDefinition(0x03, 0x01);
                    case PinName.FAIL_LED:
                        return new PinDefinition(0x03, 0x00);
                    default:
                        // This is reached only for values outside the PinName enum.
                        throw new ArgumentOutOfRangeException("pin name", "invalid pin name = " + name.ToString());
                }

        }

    }
}
