#define SI_TYPES
using System;
using System.Runtime.InteropServices;
using System.Threading;
using System.Xml.Serialization;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// The F32xMCUCommunication communicates with the MCU firmware via USB.  
    /// In terms of setting hardware configurations with the MCU, 
    /// it follows the technical spec of the MCU Communications Firmware 
    /// Technical Specification v0.2. 
    /// This class has one public facing field that must be set if 
    /// communication is to commence and that is the "communicationWithDUTMode" field. 
    /// Examples can be obtained from the TSR_Modules IC parameter-tester that 
    /// uses this class as a reference.
    /// </summary>
    public class F32xMCUCommunication
    {

        /// <summary>
        /// OP_CODE_COMMUNICATE_WITH_DUT = 0x20
        /// </summary>
        const byte OP_CODE_COMMUNICATE_WITH_DUT = 0x20;
        /// <summary>
        /// OP_CODE_COMMUNICATE_WITH_SLAVE_DEVICE = 0x21
        /// </summary>
        const byte OP_CODE_COMMUNICATE_WITH_SLAVE_DEVICE = 0x21;
        /// <summary>
        /// OP_CODE_SET_DIGITAL_BITS = 0x40
        /// </summary>
        const byte OP_CODE_SET_DIGITAL_BITS = 0x40;
        /// <summary>
        /// OPCODE_CLEAR_DIGITAL_BITS = 0x41
        /// </summary>
        const byte OP_CODE_CLEAR_DIGITAL_BITS = 0x41;
        /// <summary>
        /// OP_CODE_TOGGLE_DIGITAL_BITS = 0x42
        /// </summary>
        const byte OP_CODE_TOGGLE_DIGITAL_BITS = 0x42;
        /// <summary>
        /// OP_CODE_WRITE_DIGITAL_PORT = 0x43
        /// </summary>
        const byte OP_CODE_WRITE_DIGITAL_PORT = 0x43;
        /// <summary>
        /// OP_CODE_QUERY_DIGITAL_PORT = 0x44
        /// </summary>
        const byte OP_CODE_QUERY_DIGITAL_PORT = 0x44;
        /// <summary>
        /// OP_CODE_QUERY_ANALOG_VOLTAGE = 0x60
        /// </summary>
        const byte OP_CODE_QUERY_ANALOG_VOLTAGE = 0x60;
        /// <summary>
        /// OP_CODE_QUERY_MICROCODE_VERSION = 0x80
        /// </summary>
        const byte OP_CODE_QUERY_MICROCODE_VERSION = 0x80;
        /// <summary>
        /// OP_CODE_SET_ANALOG_MUX = 0x61
        /// </summary>
        const byte OP_CODE_SET_ANALOG_MUX = 0x61;

        /// <summary>
        /// summary:
        /// contains the handle needed to communicate with the USB device.
        /// </summary> 
        uint _handle;

        bool _opened;
        CommunicationModeType _mode;
        /// <summary>
        /// summary:
        /// device number needed to identify which device to open 
        /// from the operating system.
        /// </summary>
        uint _device_number;

        /// <summary>
        /// While this is true, every Open overload and Close return immediately, leaving the
        /// current handle and _opened state as they are.
        /// </summary>
        public bool alreadyOpened = false;

        /// <summary>
        /// The Constructor initializes the handle to 255, opened to false, 
        /// and the current communication mode to single-wire.
        /// </summary>
        public F32xMCUCommunication()
        {
            // 255 is the "never opened" marker; Close skips SI_Close when the handle still equals
            // 255 or UInt32.MaxValue.
            _handle = System.Convert.ToUInt32(255);
            _opened = false;
            // SingleWire is the default and is sent as byte 1 of every DUT packet, so set
            // CommunicationWithDUTMode before calling CommunicateWithDUT.
            _mode = CommunicationModeType.SingleWire; // makes this class backwards compatible with old firmware versions
        }

        /// <summary>
        /// Summary:
        /// Property to access the handle.
        /// </summary>
        public uint Handle
        {
            get
            {
                return _handle;
            }
        }

        /// <summary>
        /// Summary:
        /// Property to access the "open" flag.
        /// </summary>
        public bool Opened
        {
            get
            {
                return _opened;
            }
        }

        /// <summary>
        /// Property to access the communication mode. This manages
        /// how MCU will communicate with the DUT.
        /// </summary>
        public CommunicationModeType CommunicationWithDUTMode
        {
            get
            {
                return _mode;
            }
            set
            {
                _mode = value;
            }
        }

        /// <summary>
        /// Description:
        /// this private method is a helper method so duplicate code is not found in the 
        /// Open methods. It handles opening and configuring the device with the operating system on the PC.
        /// </summary>
        /// <param name="deviceNumber">
        /// Summary:
        /// device number needed to identify which device to open from 
        /// the operating system.
        /// </param>
        private void ConfigureAndOpen(int deviceNumber)
        {
            // Timeouts are set before SI_Open so that the new handle uses 5000 ms read and write
            // timeouts.
            int retCode = USBXpress.SI_SetTimeouts(5000, 5000);
            if (retCode != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(retCode, "Open: SI_SetTimeouts failed. Details: " + USBXpress.GetUSBXpressError(retCode));

            try
            {
                // The device number is saved only after SI_Open succeeds, because
                // ResetUSBCommunication reopens by _device_number.
                retCode = USBXpress.SI_Open(System.Convert.ToUInt32(deviceNumber), ref _handle);
                if (retCode != (int)USBXpress.SiRetcode.SI_SUCCESS)
                    throw new CommunicationException(retCode, "Open: SI_Open failed. Details: " + USBXpress.GetUSBXpressError(retCode));
                _device_number = System.Convert.ToUInt32(deviceNumber);
            }
            catch (OverflowException ex)
            {
                throw new CommunicationException(retCode, "Open: Device number cannot be cast to an unsigned integer! Details: " + ex.Message);
            }
            // _opened is set only after a successful open, so every command method throws until
            // this line runs.
            _opened = true;
        }

        /// <summary>
        /// Open - opens the Silabs Virtual COM Port with the given Device Number.  The device number is represented as an integer starting from 0 and then incremented for each available EVM.
        /// This wrapper is not necessary since another open uses uint as the data type for this argumemt and the deviceNumber is guaranteed to be positive, but it is kept here in case
        /// it needs to change in the future if this functionality is desired.
        /// </summary>
        /// <param name="deviceNumber">The device number starts at 0 then is incremented for each device attached to the PC (device number 1 corresponds to second EVM to be attached, and so on).</param>
        public void Open(int deviceNumber)
        {
            if (alreadyOpened)
                return;
            uint numDevices = 0;
            int retCode = USBXpress.SI_GetNumDevices(ref numDevices);
            if (retCode != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException("Open: there are no connected USB devices.");

            // Device numbers are zero-based, so with 2 devices connected only 0 and 1 pass this
            // check.
            if (numDevices == 0 || numDevices <= deviceNumber)
                throw new CommunicationException("Open: this device number is invalid. Either there are no devices connected or the device number is too large.");

            ConfigureAndOpen(deviceNumber);

        }

        /// <summary>
        /// Summary: Opens the EVM indicated by the serial number of the MCU inside the EVM module. Four different search options are available: 1) Serial Number, 2) Description, 3) Vendor ID, and 4) Product ID.
        /// The first is recommended, but if this does not yield any positive results the other options should be used instead of string search function to narrow done the field of connected devices.
        /// </summary>
        /// <param name="mcuSerialNumber">The serial Number represents the string formatted serial number of the Silabs F32X MCU.</param>
        /// <param name="searchOption"></param>
        public void Open(string mcuIdentifier, ConnectedControllerStringOption searchOption)
        {
            if (alreadyOpened)
                return;
            if (mcuIdentifier == null)
                throw new CommunicationException("Open: this identifier to search for is invalid.");

            if (mcuIdentifier.Length == 0)
                throw new CommunicationException("Open: this identifier to search for is invalid.");

            int deviceNumber = 0;
            bool foundTheDevice = false;
            // Each entry's index in this array is the device number passed to SI_Open, so the
            // array order must match the driver's enumeration order.
            string[] connectedControllers = GetConnectedUSBXpressControllers(searchOption);

            if (connectedControllers == null)
            {
                throw new CommunicationException("Open:  there are no connected USB devices.");
            }

            for (deviceNumber = 0; deviceNumber < connectedControllers.Length; deviceNumber++)
            {
                // The comparison is a case-insensitive substring match and the first device that
                // matches wins. For example, "1A" matches both "001A" and "01AB".
                foundTheDevice = connectedControllers[(Int32)deviceNumber].ToLower().IndexOf(mcuIdentifier.ToLower()) > -1;
                if (foundTheDevice) break;
            }

            if (foundTheDevice)
            {
                ConfigureAndOpen(deviceNumber);
            }
            else
            {
                // The Open(string) overload looks for the words "requested device" in this message
                // to decide whether to try the next search option; change both places together.
                throw new CommunicationException("Open: the requested device is not connected to the PC. requested device = " + mcuIdentifier);
            }

        }

        /// <summary>
        /// Summary:
        /// open the Silabs Virtual COM Port with the given Serial Number.  
        /// This is done by calling the serial number open method and then if not 
        /// a specific exception is thrown, then the other enumeration options are searched.
        /// If an exception is thrown it is user error (i.e. trying to open a non-used variable or 
        /// maybe there is overflow).
        /// </summary>
        /// <param name="serialNumberString">
        /// Summary:
        /// the serial number (4byte) of the microcontroller unit in string format.
        /// </param>
        public void Open(string mcuIdentifier)
        {
            if (alreadyOpened)
                return;
            try
            {
                Open(mcuIdentifier, ConnectedControllerStringOption.SerialNumber);
                return;
            }
            catch (CommunicationException e1)
            {
                // Any failure other than "not found" is rethrown at once. Only a missing match
                // moves on to the next option, in the order SerialNumber, Description, ProductID
                // and then VendorID.
                if (e1.Message.IndexOf("requested device") < 0)
                    throw e1; // only proceed to the search options in the event that the device is not found 
                // i.e. the device is physically in the system, but it is not able to be found via serial number search.
            }

            try
            {
                Open(mcuIdentifier, ConnectedControllerStringOption.Description);
                return;
            }
            catch (CommunicationException e2)
            {
                if (e2.Message.IndexOf("requested device") < 0)
                    throw e2;
            }

            try
            {
                Open(mcuIdentifier, ConnectedControllerStringOption.ProductID);
                return;
            }
            catch (CommunicationException e3)
            {
                if (e3.Message.IndexOf("requested device") < 0)
                    throw e3;
            }

            // The last attempt is not wrapped in a try block, so its "not found" exception reaches
            // the caller.
            Open(mcuIdentifier, ConnectedControllerStringOption.VendorID);
        }

        /// <summary>
        /// Summary: Gets the connected USBXpress controllers with serial numbers.  This method calls the overloaded method which calls itself with the serial number setting.
        /// </summary>
        /// <returns>Returns a string list.</returns>
        public static string[] GetConnectedUSBXpressControllers()
        {
            return GetConnectedUSBXpressControllers(ConnectedControllerStringOption.SerialNumber);
        }

        /// <summary>
        /// Summary: Gets the connected USBXpress controllers with specific enumerated search options.  Options are available for Serial Number, Description, VendorID, and Product ID.
        /// </summary>
        /// <returns>Returns a string list.</returns>
        public static string[] GetConnectedUSBXpressControllers(ConnectedControllerStringOption searchOption)
        {
            uint numDevice = 0;
            int retCode = USBXpress.SI_GetNumDevices(ref numDevice);

            // Returns null instead of an empty array when no devices are found; Open checks for
            // null before it searches.
            if (numDevice == 0) return null;

            // A single 256-byte buffer is reused for every device; each entry is converted to a
            // string before the next call overwrites the buffer.
            byte[] productString = new byte[256];
            string[] controllers = new string[numDevice];

            for (uint i = 0; i < numDevice; i++)
            {
                // The enum value is cast directly to the USBXpress option code, so the
                // ConnectedControllerStringOption values must keep 0 through 3.
                retCode = USBXpress.SI_GetProductString(i, ref productString[0], (uint)searchOption);
                if (retCode != (int)USBXpress.SiRetcode.SI_SUCCESS)
                    return null;

                controllers[i] = USBXpress.ConvertToString(productString);
            }
            return controllers;
        }

        /// <summary>
        /// CommunicateWithDUT - overloaded wrapper to allow passing in a null for the optionalPacket.  This is done by calling the appropriate function below.
        /// </summary>
        /// <param name="command">The command of the packet to be passed to the DUT.</param>
        /// <param name="data">The data of the packet to be passed to the DUT.</param>
        /// <param name="timeout_ms">The timeout in milliseconds before a message to the DUT is determined to have failed.</param>
        /// <returns>Returns a byte array with the information passed back from the MCU.</returns>
        public byte[] CommunicateWithDUT(byte command, byte data, int timeout_ms)
        {
            return CommunicateWithDUT(command, data, null, timeout_ms);
        }

        /// <summary>
        /// CommunicateWithDUT - executes the command to communicate with the DUT and blocks until the response is returned.  This method accommodates either passing in null as the optionalPacket
        /// or passing in a set of additional bytes that should go after the CMD and the DATA bytes.  The additional bytes are in the optionalPacket and are the 4th thru Nth bytes that are sent to
        /// the command processor in the embedded MCU.  This enables using HC595 formatted data and other packets of information to be sent to the DUT before issuing the CMD byte. 
        /// </summary>
        /// <param name="command">The command of the packet to be passed to the DUT.</param>
        /// <param name="data">The data of the packet to be passed to the DUT.</param>
        /// <param name="optionalPacket">The additional data to be passed to the DUT in the "slave data portion" of the packet.</param>
        /// <param name="timeout_ms">The timeout in milliseconds before a message to the DUT is determined to have failed.</param>
        /// <returns>Returns a byte array with the information passed back from the MCU.</returns>
        public byte[] CommunicateWithDUT(byte command, byte data, byte[] optionalPacket, int timeout_ms)
        {
            if (!_opened)
                throw new CommunicationException("CommunicateWithDUT: USB device is not opened.");

            byte[] packet;
            if (optionalPacket == null)
            {
                packet = new byte[4];
                // 4 is the minimum length for USART0 based communication 
                // to the DUT
            }
            else
            {
                // The packet is limited to 32 bytes: 4 header bytes plus at most 28 extra bytes.
                // The error message reports the total packet size, not the length of the extra
                // bytes.
                if (optionalPacket.Length > 28)
                {
                    throw new CommunicationException(
                    "CommunicateWithDUT: the data length for the DUT is too large. maximum size = 28 attempted size = "
                    + (4 + optionalPacket.Length).ToString());
                }
                packet = new byte[4 + optionalPacket.Length];
                optionalPacket.CopyTo(packet, 4);
            }
            packet[0] = OP_CODE_COMMUNICATE_WITH_DUT;
            // Byte 1 selects the bus the MCU uses to reach the DUT, taken from
            // CommunicationWithDUTMode.
            packet[1] = (byte)_mode;
            packet[2] = command;
            packet[3] = data;
            StatusLogFile.WriteLine("Communicate with DUT", packet);

            // This overload expects a 2-byte reply: a status byte followed by one data byte.
            return DoATransaction(ref packet, 2, "CommunicateWithDUT", timeout_ms);

        }

        /// <summary>
        /// Overloaded version of CommunicateWithDUT that accepts the data packet to be sent to the DUT in the form of a byte[].  
        /// Note - this version of the CommunicateWithDUT method does not accept a header like the version above that passes in individual 
        /// bit flags for expansion ports passed in that does somehow populate the header in the packet that is written to the embedded MCU.
        /// This makes single and multi-byte messages passed to the DUT the same instead of having different packet arrangements.
        /// </summary>
        /// <param name="command">The command to be sent to the slave device in the 1st byte.</param>
        /// <param name="dataPacket">The data to be sent to the slave device in byte 4 to N where N is from 4 to 32.</param>
        /// <param name="timeout_ms">The timeout in milliseconds before a message to the device will be determined as a failure.</param>
        /// <returns>Returns a byte array with the information passed back from the MCU.</returns>
        public byte[] CommunicateWithDUT(byte command, byte[] dataPacket, int timeout_ms)
        {
            if (!_opened)
                throw new CommunicationException("CommunicateWithDUT: USB device is not opened.");

            // dataPacket must not be null; Length is read without a null check.
            if (dataPacket.Length > 28)
                throw new CommunicationException("CommunicateWithDUT: the dataPacket length cannot be greater than 28.");

            byte[] packet = new byte[4 + dataPacket.Length];
            dataPacket.CopyTo(packet, 4);
            packet[0] = OP_CODE_COMMUNICATE_WITH_DUT;
            packet[1] = (byte)_mode;
            packet[2] = command;
            // In this overload byte 3 holds the length of the payload instead of a data byte. For
            // example, a 5-byte payload gives a 9-byte packet with packet[3] = 5.
            packet[3] = (byte)dataPacket.Length;
            StatusLogFile.WriteLine("Communicate with DUT", packet);

            // This overload expects only the status byte in reply.
            return DoATransaction(ref packet, 1, "CommunicateWithDUT", timeout_ms);

        }

        /// <summary>
        /// The CommunicateWithSlaveDevice method passes a communication packet through to the embedded MCU (F32x) to be passed to the DUT.  Although at this level, the DUT is the slave device
        /// on the system, in real-world communication with the DUT, the "DUT" is the master device while the slave device is attached to the DUT and is a subordinate device.  This is a little confusing
        /// with the different hierarchy of the DUT, PC, and the embedded MCU.  This method assumes that the expanded communication port is a I2C or SPI device, but its usage is generic
        /// and there is no restriction enabled to stop use on an expanded port in single-wire mode.  That mode is technically possible in theory. In general though, this method is designed
        /// to sit directly over the USB port, but with a few TSR_Modules still using the old protocols, this method is located within the F32xMCUCommunication class.
        /// </summary>
        /// <param name="slaveAddress">The 7-bit slave address of the expansion port device.</param>
        /// <param name="slaveDataPacket">The 0 - 28 byte array containing slave data that follows the first byte array containing header information for the slave device.</param>
        /// <param name="numberOfBytesToReceiveFromSlave">The number of bytes the embedded MCU will receive from the specific slaveAddress device after the slaveDataPacket information is sent.</param>
        /// <param name="timeout_ms">The timeout in milliseconds to consider communication as having failed.</param>
        /// <returns>Returns the response packet from the MCU.</returns>
        public byte[] CommunicateWithSlaveDevice(byte slaveAddress, ref byte[] slaveDataPacket, byte numberOfBytesToReceiveFromSlave, int timeout_ms)
        {
            if (!_opened)
                throw new CommunicationException("CommunicateWithSlaveDevice: USB device is not opened.");

            byte lengthOfSlaveDataPacket = 0;

            // the first 4 bytes are:
            // byte 0: opcode
            // byte 1: slave address
            // byte 2: number of bytes (N) in the slave byte array.
            //          this value (N) must not be greater than 28 bytes.
            // byte 3: number of bytes in the returned response from the slave device.
            byte[] packet = new byte[4];

            if (slaveDataPacket != null)
            {
                if (slaveDataPacket.Length > 28)
                {
                    throw new CommunicationException(
                    "CommunicateWithSlaveDevice: the data length for the DUT is too large. maximum size = 28 attempted size = "
                    + (4 + slaveDataPacket.Length).ToString());
                }

                // The 28-byte limit above guarantees the length fits in a byte.
                lengthOfSlaveDataPacket = (byte)slaveDataPacket.Length;
                packet = new byte[4 + lengthOfSlaveDataPacket];
                slaveDataPacket.CopyTo(packet, 4);
            }

            packet[0] = OP_CODE_COMMUNICATE_WITH_SLAVE_DEVICE;
            packet[1] = slaveAddress;
            packet[2] = lengthOfSlaveDataPacket;
            packet[3] = numberOfBytesToReceiveFromSlave;

            StatusLogFile.WriteLine("Communicate with Slave Device", packet);

            // The reply length is exactly the number of bytes requested from the slave, and byte 0
            // must be 0 (see PerformUSBCommunication). If zero bytes are requested, no reply is
            // read and an empty array is returned.
            return DoATransaction(ref packet, numberOfBytesToReceiveFromSlave, "CommunicateWithSlaveDevice", timeout_ms);
        }

        /// <summary>
        /// The SetDigitalBits method sets a digital bit on any of the five ports.  This is a command of the embedded MCU (F32x) and configures it to set the digital bits.
        /// </summary>
        /// <param name="port0Mask">port0[x] = x-th bit in the port is set</param>
        /// <param name="port1Mask">port1[x] = x-th bit in the port is set</param>
        /// <param name="port2Mask">port2[x] = x-th bit in the port is set</param>
        /// <param name="port3Mask">port3[x] = x-th bit in the port is set</param>
        /// <param name="port4Mask">port4[x] = x-th bit in the port is set</param>
        /// <returns></returns>
        public byte[] SetDigitalBits(byte port0Mask, byte port1Mask, byte port2Mask, byte port3Mask, byte port4Mask)
        {
            if (!_opened)
                throw new CommunicationException("SetDigitalBits: USB device is not opened.");

            byte[] packet = new byte[6];
            packet[0] = OP_CODE_SET_DIGITAL_BITS;
            packet[1] = port0Mask;
            packet[2] = port1Mask;
            packet[3] = port2Mask;
            packet[4] = port3Mask;
            packet[5] = port4Mask;
            StatusLogFile.WriteLine("Set Digital Bits", packet);

            // The reply is 6 bytes: a status byte followed by one byte for each of the five ports.
            return DoATransaction(ref packet, 6, "SetDigitalBits", 100);
        }

        /// <summary>
        /// The ClearDigitalBits method clears a digital bit on any of the five ports.  This is a command of the embedded MCU (F32x) and configures it to clear the digital bits.
        /// </summary>
        /// <param name="port0Mask">port0[x] = x-th bit in the port is set</param>
        /// <param name="port1Mask">port1[x] = x-th bit in the port is set</param>
        /// <param name="port2Mask">port2[x] = x-th bit in the port is set</param>
        /// <param name="port3Mask">port3[x] = x-th bit in the port is set</param>
        /// <param name="port4Mask">port4[x] = x-th bit in the port is set</param>
        /// <returns></returns>
        public byte[] ClearDigitalBits(byte port0Mask, byte port1Mask, byte port2Mask, byte port3Mask, byte port4Mask)
        {
            if (!_opened)
                throw new CommunicationException("ClearDigitalBits: USB device is not opened.");

            byte[] packet = new byte[6];
            packet[0] = OP_CODE_CLEAR_DIGITAL_BITS;
            packet[1] = port0Mask;
            packet[2] = port1Mask;
            packet[3] = port2Mask;
            packet[4] = port3Mask;
            packet[5] = port4Mask;
            StatusLogFile.WriteLine("Clear Digital Bits", packet);

            return DoATransaction(ref packet, 6, "ClearDigitalBits", 100);
        }

        public byte[] ToggleDigitalBits(byte port0Mask, byte port1Mask, byte port2Mask, byte port3Mask, byte port4Mask)
        {
            if (!_opened)
                throw new CommunicationException("ToggleDigitalBits: USB device is not opened.");

            byte[] packet = new byte[6];
            packet[0] = OP_CODE_TOGGLE_DIGITAL_BITS;
            packet[1] = port0Mask;
            packet[2] = port1Mask;
            packet[3] = port2Mask;
            packet[4] = port3Mask;
            packet[5] = port4Mask;
            StatusLogFile.WriteLine("Toggle Digital Bits", packet);

            return DoATransaction(ref packet, 6, "ToggleDigitalBits", 100);
        }

        /// <summary>
        /// The WriteDigitalIOPort sets all the bits in one of the ports.  It then verifies that the return byte is the same as the input data.  
        /// If it is not, then a ComminicationException is thrown since the MCU is likely not operating properly, or there are potential 
        /// issues with the embedded MCU (F32x) firmware. This is a command configured to run on the embedded MCU (F32x).
        /// </summary>
        /// <param name="portNumber">port0, port1, port2, port3, or port4</param>
        /// <param name="portData">The data to be sent to the digital port</param>
        /// <returns>the byte array returned from the digital IO port.  this byte array should 
        /// match the portData input variable</returns>
        public byte[] WriteDigitalIOPort(PortNumberType portNumber, byte portData)
        {
            if (!_opened)
                throw new CommunicationException("WriteDigitalIOPort: USB device is not opened.");

            byte[] packet = new byte[3];
            packet[0] = OP_CODE_WRITE_DIGITAL_PORT;
            packet[1] = (byte)portNumber;
            packet[2] = portData;
            StatusLogFile.WriteLine("Write Digital IO Port", packet);

            byte[] retValue = DoATransaction(ref packet, 2, "WriteDigitalIOPort", 100);

            // This is a read-back check. The echoed byte 1 must equal the value written, or the
            // call fails even though the transfer itself succeeded.
            if (retValue[1] != portData)
                throw new CommunicationException("WriteDigitalIOPort: The returned port state does not equal the input port state. input = " + portData.ToString("X") + "h return = " + retValue[1].ToString("X") + "h");

            return retValue;
        }

        /// <summary>
        /// The QueryDigitalIOPort method queries a digital IO port on of the embedded MCU (F32x). It is a command configured to be run on the embedded MCU (F32x).  
        /// This method returns the status of the portNumber port.
        /// </summary>
        /// <param name="portNumber">port0, port1, port2, port3, or port4</param>
        /// <returns>the byte array returned from the digital IO port.</returns>
        public byte[] QueryDigitalIOPort(PortNumberType portNumber)
        {
            if (!_opened)
                throw new CommunicationException("QueryDigitalIOPort: USB device is not opened.");

            byte[] packet = new byte[3];
            packet[0] = OP_CODE_QUERY_DIGITAL_PORT;
            // packet[2] is left at 0 because the query sends a fixed 3-byte frame.
            packet[1] = (byte)portNumber;
            StatusLogFile.WriteLine("Query Digital IO Port", packet);

            return DoATransaction(ref packet, 2, "QueryDigitalIOPort", 100);
        }

        /// <summary>
        /// Set the multiplexors' settings in the EVM.
        /// </summary>
        /// <param name="positiveMux">The 8 digital bits that control which of the analog voltages goes into the ADC positive input</param>
        /// <param name="negativeMux">The 8 digital bits that control which of the analog voltages goes into the ADC negative input</param>
        /// <returns>Returns the return bytes</returns>
        public byte[] SetAnalogMUX(byte positiveMux, byte negativeMux)
        {
            if (!_opened)
                throw new CommunicationException("SetAnalogMUX: USB device is not opened.");

            byte[] packet = new byte[3];
            packet[0] = OP_CODE_SET_ANALOG_MUX;
            packet[1] = positiveMux;
            packet[2] = negativeMux;
            StatusLogFile.WriteLine("Set Analog MUX", packet);

            // The reply is a 1-byte status only.
            return DoATransaction(ref packet, 1, "SetAnalogMUX", 100);
        }

        /// <summary>
        /// The QueryAnalogVoltage method queries the analog voltage on the selected voltage port.  It is that method that gets used 
        /// in the TSR Modules repo to get the run-time instantaneous voltages passing through the IC to measure the current instantaneous efficiency of the power-chain module.  
        /// The embedded MCU (F32x) must be running a command to query this value, thus the command to enable this run-time analog voltage conversion and communication to happen is 
        /// sent to the embedded MCU along with the digital data to region-select the analog multiplexor on the generic expansion port. 
        /// </summary>
        /// <returns>the 2-byte voltage value that is returned to the PC from the embedded MCU (F32x).  The returned byte array has a header and then the 2 bytes.  
        /// The header is one "error" byte (typically 0 or 1 for error or real data), and the next two are the analog data.</returns>
        public byte[] QueryAnalogVoltage()
        {
            if (!_opened)
                throw new CommunicationException("QueryAnalogVoltage: USB device is not opened.");

            byte[] packet = new byte[1];
            packet[0] = OP_CODE_QUERY_ANALOG_VOLTAGE;
            StatusLogFile.WriteLine("Query Analog Voltage", packet);

            // The reply is 3 bytes: a status byte followed by two bytes of ADC data.
            return DoATransaction(ref packet, 3, "QueryAnalogVoltage", 100);
        }

        /// <summary>
        /// This method queries the version number of the microcode (firmware) written to the embedded MCU (F32x).
        /// </summary>
        /// <returns>the version number (e.g. 1.2) is returned.</returns>
        public double QueryMicrocodeVersion()
        {
            if (!_opened)
                throw new CommunicationException("QueryMicrocodeVersion: USB device is not opened.");

            byte[] packet = new byte[1];
            packet[0] = OP_CODE_QUERY_MICROCODE_VERSION;
            StatusLogFile.WriteLine("Query Microcode Version", packet);

            byte[] retBytes = DoATransaction(ref packet, 3, "QueryMicrocodeVersion", 100);
            double return_value = retBytes[1];
            // The minor version is packed as two BCD digits. For example, retBytes[1] = 1 and
            // retBytes[2] = 0x23 give 1 + 0.2 + 0.03 = 1.23.
            return_value += ((retBytes[2] & 0xF0) >> 4) * 0.1 + (retBytes[2] & 0x0F) * 0.01;

            return return_value;

        }

        /// <summary>
        /// Sends an arbitrary packet through the USB port and back to the PC.
        /// </summary>
        /// <param name="packet">
        /// The packet containing the byte array to be passed on the USB port.
        /// </param>
        /// <param name="numBytesToRead">
        /// The number of bytes to read back from the USB port from the embedded microcontroller.
        /// </param>
        /// <param name="timeout_ms">
        /// The time in milliseconds to wait for a returned request before considering communication as failed.
        /// </param>
        /// <returns>
        /// The return byte array is returned as the request transaction is completed.
        /// </returns>
        public byte[] DoUSBTransaction(byte[] packet, int numBytesToRead, int timeout_ms)
        {
            // The caller's array is passed through unchanged; it must be at least one byte long,
            // and the reply's byte 0 must be 0.
            return DoATransaction(ref packet, numBytesToRead, "DoUSBTransaction", timeout_ms);
        }

        private void ResetUSBCommunication(string methodName)
        {
            int retValue = 0;

            // _opened is cleared first so that, if the reopen fails, the object is left in the
            // closed state and later calls throw.
            _opened = false;
            retValue = USBXpress.SI_Close(_handle);
            if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(retValue, methodName + ": SI_Close failed when attempting to reset USB communication. Details: " + USBXpress.GetUSBXpressError(retValue));

            retValue = USBXpress.SI_Open(_device_number, ref _handle);
            if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(retValue, methodName + ": SI_Open failed when attempting to reset USB communication. Details: " + USBXpress.GetUSBXpressError(retValue));

            _opened = true;

            // Both queues are flushed so stale bytes from the failed transaction cannot be read as
            // the next reply.
            retValue = USBXpress.SI_FlushBuffers(_handle, 1, 1);
            if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(retValue, methodName + ": SI_FlushBuffers failed when attempting to reset USB communication. Details: " + USBXpress.GetUSBXpressError(retValue));
        }

        private byte[] PerformUSBCommunication(ref byte[] packet, int numBytesToRead, string methodName, int timeout_ms)
        {
            uint status = 0;
            uint numRXBytes = 0;

            int retValue = 0;
            int inputNumBytesToRead = numBytesToRead;
            int numberOfBytesWritten = 0;
            // This allocation runs before the negative check, so a negative count throws from the
            // array allocation instead of from this method's own check.
            byte[] responseByteArray = new byte[Convert.ToInt32(numBytesToRead)];

            if (numBytesToRead < 0)
                throw new CommunicationException(methodName + ": the number of bytes to read for the status from the MCU cannot be negative");

            retValue = USBXpress.SI_Write(_handle, ref packet[0], packet.Length, ref numberOfBytesWritten, 0);
            if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(
                    retValue, methodName + ": SI_Write failed. number of bytes attempted = "
                    + packet.Length.ToString() + " number of bytes written = " + numberOfBytesWritten.ToString() + " Details: " + USBXpress.GetUSBXpressError(retValue));

            if (numBytesToRead == 0)
                return responseByteArray;

            // With timeout_ms <= 0 the queue is not polled, and SI_Read is relied on to block up
            // to the 5000 ms read timeout.
            if (timeout_ms > 0)
            {
                // The polling loop makes up to timeout_ms checks with a 1 ms sleep between them.
                // Actual wait time can be longer because Sleep granularity is coarser than 1 ms.
                for (Int32 i = 0; i < timeout_ms; i++)
                {
                    retValue = USBXpress.SI_CheckRXQueue(_handle, ref numRXBytes, ref status);
                    if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                        throw new CommunicationException(retValue, methodName + ": SI_CheckRXQueue failed. Details: " + USBXpress.GetUSBXpressError(retValue));

                    // The code waits for queue status 2 and at least the expected byte count to be
                    // queued before it reads.
                    if ((Convert.ToInt32(status) == 2) && (numRXBytes >= numBytesToRead))
                        break;

                    System.Threading.Thread.Sleep(1);
                }
                if (Convert.ToInt32(status) != 2 || (numRXBytes < numBytesToRead))
                    throw new CommunicationException(
                        retValue, methodName + ": Timeout occured waiting for data from the MCU to be ready: timeout(ms) = "
                        + timeout_ms.ToString() + "Num bytes in RX queue = " + numRXBytes.ToString() + "Num Bytes Expected = "
                        + numBytesToRead.ToString() + "Queus Status = " + status.ToString());
            }

            retValue = USBXpress.SI_Read(_handle, ref responseByteArray[0], responseByteArray.Length, ref numBytesToRead, 0);
            if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(
                    retValue, methodName + ": SI_Read failed. number of bytes attempted = "
                    + inputNumBytesToRead.ToString() + " number of bytes read = " + numBytesToRead.ToString() + " Details: " + USBXpress.GetUSBXpressError(retValue));

            // Flushing after every read discards any extra bytes, so each transaction starts with
            // an empty queue.
            retValue = USBXpress.SI_FlushBuffers(_handle, 1, 1);
            if (retValue != (int)USBXpress.SiRetcode.SI_SUCCESS)
                throw new CommunicationException(retValue, methodName + ": SI_FlushBuffers failed after the read. Details: " + USBXpress.GetUSBXpressError(retValue));

            // A nonzero byte 0 is the MCU's error code. This exception is also caught by
            // DoATransaction and leads to a reset and a retry.
            if (responseByteArray[0] != 0)
                throw new CommunicationException((Int32)responseByteArray[0], methodName + ": data return failed. error code from DUT = " + responseByteArray[0].ToString("X") + "h");

            return responseByteArray;
        }

        /// <summary>
        /// On any failure the USB handle is closed and reopened, and the packet is sent exactly
        /// once more. If the second attempt fails, that exception reaches the caller, so a command
        /// may run on the device twice.
        /// </summary>
        private byte[] DoATransaction(ref byte[] packet, int numBytesToRead, string methodName, int timeout_ms)
        {
            try
            {
                return PerformUSBCommunication(ref packet, numBytesToRead, methodName, timeout_ms);
            }
            catch
            {
                ResetUSBCommunication(methodName);
                return PerformUSBCommunication(ref packet, numBytesToRead, methodName, timeout_ms);
            }
        }

        public void Close()
        {
            if (alreadyOpened)
                return;

            // SI_Close is skipped for the unopened marker 255 and for UInt32.MaxValue, and the
            // result of SI_Close is ignored.
            if (_handle != UInt32.MaxValue && _handle != Convert.ToUInt32(255))
            {
                USBXpress.SI_Close(_handle);
            }

            // doesn't matter, since setting the flag to not opened will prevent communication calls.
            _opened = false;
        }

        public enum PortNumberType
        {
            Port0 = 0,
            Port1,
            Port2,
            Port3,
            Port4
        };

        public enum ConnectedControllerStringOption
        {
            SerialNumber = 0,
            Description = 1,
            VendorID = 2,
            ProductID = 3,
            SingleConnectedDevice = SerialNumber
        };

        public enum CommunicationModeType
        {
            SingleWire = 0,
            SPI = 1,
            I2C = 2,
            I2C_Master_8_Bit_Register = I2C
        };
    }
}
