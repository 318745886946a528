using System;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// This is a generic base class that is used to share functions and variables between different types of DUT implementations. 
    /// </summary>
    abstract public class DUTBase
    {
        /// <summary>
        /// This defines the callback function prototype that can be used to recieve incoming status messages. 
        /// </summary>
        /// <param name="message">This is the message that was sent from the object.</param>
        public delegate void SendStatusMessageEventHandler(string message);


        #region Variables
        protected RegisterMap _map;			// This is the current local copy of the regsitermap
        protected bool _connected;			// This states whether or not the device is open
        protected string _serialNumber;		// This contains the serial number of the device that we want to talk to.
        protected ILowLevelController _dut;		// THis is the way the DUT will be interfaced to
        protected int _slaveAddress;		// This the the address on the I2C channel to read/write data
        protected XMLDataInterface _data;	// This stores the completed XML file in memory
        protected HashedArrayList _settings;	// This stored all the register map data from the XML file.  
        protected bool _leaveConnected;		// This state is true if you want to stay connected after each read/write operation to the I2C/USB device
        #endregion

        // Property function declarations

        #region Propertys

        /// <summary>
        /// This get and set methods change the internal state of the connection. 
        /// </summary>
        public bool Connected
        {
            get { return _connected; }
            set { _connected = value; }
        }

        /// <summary>
        /// Set the state of this flag to true if you want the connection to the MCU to remain open after each transaction. By default it is false and connections would
        /// be opened and closed for each transaction.
        /// </summary>
        public bool PersistConnection
        {
            get { return _leaveConnected; }
            set
            {
                // Setting the same value again is a no-op, so the connection is not opened twice
                // or closed needlessly.
                if (_leaveConnected == value)
                {
                    // do nothing, its a no change. 
                }
                else
                {
                    _leaveConnected = value;
                    // When not connected, only the flag changes. Opening or closing is left to
                    // later transactions.
                    if (_connected) // only do this if connected
                    {
                        // we are connected, if the user wants a persistent connection then start it now 
                        // else if the user does not want a persistent connection, close now. 
                        if (_leaveConnected)
                            _dut.Open(_serialNumber, _slaveAddress);
                        else _dut.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Gets the unique serial number that this device is tied to.
        /// </summary>
        public string SerialNumber
        {
            get { return _serialNumber; }
        }

        /// <summary>
        /// Gets the I2C slave address that this device is connected to.
        /// </summary>
        public int SlaveAddress
        {
            get { return _slaveAddress; }
            set { _slaveAddress = value; }
        }

        /// <summary>
        /// Gets the number of chip independent variables available in the register map. 
        /// </summary>
        public int SettingCount
        {
            get { return _settings.Count; }
        }

        /// <summary>
        /// This returns a copy of the in-memory register map so it cannot be changed directly.
        /// </summary>
        public RegisterMap CurrentMap
        {
            // A clone is returned so callers cannot change _map without going through
            // WriteRegister or WriteSetting.
            get { return _map.Clone(); }
        }
        
        /// <summary>
        /// This returns a reference of the in-memory register map so it can be changed outside this class.
        /// This should only be used when a temporary copy of the memory is needed for high speed operations or
        /// a private copy of the map is needed for a different daughter class. 
        /// </summary>
        [System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverage]
        public RegisterMap CurrentMapInstance
        {
            // This returns the live map. Changes made through it bypass the device and any
            // logging.
            get { return _map; }
        }

        #endregion


        #region Setting Information

        /// <summary>
        /// Gets the configuration information of a setting by its name.
        /// </summary>
        /// <param name="settingName">This is a string name for a specific setting in the map. It is defined in the configuration XML file.</param>
        /// <returns>This returns the setting configuration.</returns>
        public chipConfigGroupSetting GetSettingInformation(string settingName)
        {
            if (settingName == null)
            {
                DUTException newEx = new DUTException("The requested setting name is null.");
                newEx.Log();
                throw newEx;
            }
            // Keys are stored in lower case, so the name is lowered before the lookup.
            if (_settings.ContainsKey(settingName.ToLower()))
            {
                return (chipConfigGroupSetting)_settings.GetValueByKey(settingName.ToLower());
            }
            else
            {
                DUTException newEx = new DUTException("The requested setting is invalid for this device. attempted setting = " + settingName);
                newEx.Log();
                throw newEx;
            }
        }

        /// <summary>
        /// Gets the configuration information of a setting by its index.
        /// </summary>
        /// <param name="settingIndex">This is the index of the setting in the list of settings.</param>
        /// <returns>This returns the setting configuration.</returns>
        public chipConfigGroupSetting GetSettingInformation(int settingIndex)
        {
            // Valid indexes run from 0 to SettingCount - 1. Anything else throws rather than
            // returning null.
            if (settingIndex > -1 && settingIndex < SettingCount)
            {
                return (chipConfigGroupSetting)_settings.GetValueByIndex(settingIndex);
            }
            else
            {
                DUTException newEx = new DUTException("The requested setting index is out of range.");
                newEx.Log();
                throw newEx;
            }
        }

        #endregion


        // Abstract function declarations
        #region Abstract Functions

        /// <summary>
        /// Writes a new setting value to the in-memory copy of the register map. 
        /// </summary>
        /// <param name="settingName">The setting name to write.</param>
        /// <param name="settingValue">The new setting value.</param>
        public abstract void WriteSettingDecimalFormat(string settingName, decimal settingValue);

        /// <summary>
        /// Reads a setting value in its decimal format.
        /// </summary>
        /// <param name="settingName">The setting name to read.</param>
        /// <returns>The setting value.</returns>
        public abstract decimal ReadSettingDecimalFormat(string settingName);
        

        #endregion


        #region Constructor

        /// <summary>
        /// This constructor takes a reference to a register map text file to instatiate the object and also reads the configuration file.
        /// </summary>
        /// <param name="registerMapStream">This is a handle to the regsiter map stream.</param>
        /// <param name="configXMLStream">This is a link to a stream to the setting configuration file.</param>
        protected DUTBase(System.IO.Stream registerMapStream, System.IO.Stream configXMLStream)
        {
            _connected = false;
            _leaveConnected = false;
            try
            {
                // Any failure while loading the map or the XML is wrapped in a DUTException with
                // the original message added, so callers only need to catch one type.
                _map = new RegisterMap(registerMapStream, true);
                _data = new XMLDataInterface();
                _data.LoadXMLDataFromStream(configXMLStream);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("The in-memory register map cannot be initialized. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }


        /// <summary>
        /// This constructor takes the name of a register map text file to instatiate the object and also reads the configuration XML file.
        /// </summary>
        /// <param name="registerMapTextFile">This is the full name with path to the register map file to read.</param>
        /// <param name="configXMLFile">This is the name and path of the XML configuration file. This defines the register mappings for the setting variables.</param>
        protected DUTBase(string registerMapTextFile, string configXMLFile)
        {
            _connected = false;
            _leaveConnected = false;
            try
            {
                _map = new RegisterMap(registerMapTextFile, true);
                _data = new XMLDataInterface();
                _data.LoadXMLDataFromFile(configXMLFile);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("The in-memory register map cannot be initialized. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }

        /// <summary>
        /// This constructor takes a reference to a register map object to instatiate the object and also reads the configuration file.
        /// </summary>
        /// <param name="regMap">This is a register map object.</param>
        /// <param name="configXMLStream">This is a link to a stream to the setting configuration file.</param>
        protected DUTBase(RegisterMap regMap, System.IO.Stream configXMLStream)
        {
            _connected = false;
            _leaveConnected = false;

            try
            {
                // The caller's map is kept by reference, not copied. Later changes on either side
                // are shared.
                _map = regMap;
                _data = new XMLDataInterface();
                _data.LoadXMLDataFromStream(configXMLStream);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("The in-memory register map cannot be initialized. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }


        #endregion


        #region Status Logging

        /// <summary>
        /// This writes a string to the common log file that stores information about the state machine, data transmitted and commands issued.
        /// </summary>
        /// <param name="message">The message that you want to write.</param>
        protected void LogStatus(string message)
        {
            StatusLogFile.WriteLine(message);
        }

        #endregion


        #region Open Connection

        /// <summary>
        /// This function attempts to connect to the MCU and sets the state if the connection is open or not.
        /// </summary>
        /// <param name="connected">Set this flag to true if you would like an MCU connection opened, leave it as false and the DUT will operate offline.</param>
        /// <param name="chipType">This is the type of chip to instantiate off the list of chips created in the xml file.</param>
        /// <param name="mcuIdentifier">The mcuIdentifier is the string that uniquely identifies the MCU for environments where multiple MCUs are connected via usb or LAN ports.
        /// This string is not used in a SMBus/I2C connection.</param>
        /// <param name="slaveAddress">This value defines the I2C address of the connected device. This value is ignored in a USB operation.</param>
        protected void Open(bool connected, string chipType, string mcuIdentifier, int slaveAddress)
        {
			_connected = connected;
			_serialNumber = mcuIdentifier;
			_slaveAddress = slaveAddress;
			
			// Now look for the chip that the user wants
			_settings = _data.GetRegisterMap(chipType);
			// Both a null result and an empty result mean the chip type has no usable
			// configuration, and both are rejected. Note that _connected has already been set
			// above, so a rejected chip type still leaves the connection flag changed.
			if (_settings == null)
			{
				DUTException newEx = new DUTException("The selected chip type is not valid. attempted chip type =" + chipType);
                newEx.Log();
                throw newEx;
			}
			// An empty settings list would make every setting lookup fail, so it is treated as an
			// invalid chip type.
			if (_settings.Count == 0)
			{
				DUTException newEx = new DUTException("The selected chip type is not valid. No configuration was returned from the file. attempted chip type =" + chipType);
                newEx.Log();
                throw newEx;
			}
        }


        /// <summary>
        /// This function attempts to connect to the MCU and sets the state if the connection is open or not.
        /// </summary>
        /// <param name="connected">Set this flag to true if you would like an MCU connection opened, leave it as false and the DUT will operate offline.</param>
        /// <param name="chipType">This is the type of chip to instantiate off the list of chips created in the xml file.</param>
        /// <param name="mcuIdentifier">The mcuIdentifier is the string that uniquely identifies the MCU for environments where multiple MCUs are connected via usb or LAN ports.
        /// This string is not used in a SMBus/I2C connection.</param>
        /// <param name="slaveAddress">This value defines the I2C address of the connected device. This value is ignored in a USB operation.</param>
        /// <param name="registerMapFile">This is the filename of the text file that contains the register map for the configuration.</param>
        protected void Open(bool connected, string chipType, string mcuIdentifier, int slaveAddress, string registerMapFile)
        {
            // Open must run first because it sets _connected, and that flag decides whether
            // ReadRegisterMapFile writes the file to the device.
            Open(connected, chipType, mcuIdentifier, slaveAddress);
            ReadRegisterMapFile(registerMapFile);
        }

        #endregion


        #region Data Read/Writes - their state machine/paged RAm implementation

        /// <summary>
        /// This selects the page number based on the rules defined by some chip devices.
        /// If using an STB device, this function would be pointless, so define a dummy function instead.
        /// The current pagebit settings indicate that we have a memory paradigm of:
        /// 
        /// Device type	CyMOS1(STB)		OldCDP_JR/DAC	CDP_JR/PGA/DAC	Driver
        /// PageBit		N/A				0x00			0x00				0x00
        /// Addr0 		0xFF				0xFF			0xFF				0xFF
        /// Addr1		N/A				0x100			0x100							
        ///
        /// This getsupdated when new chips are added making some of the style no longer true.
        /// </summary>
        /// <param name="pageNumber">This is a value of either 0 or 1 where 0 indicates the first RAM page and 1 indicates the second RAM page.</param>
        private void SetPageBit(byte pageNumber)
        {
            SetPageBit(pageNumber, ref _dut);
        }

        /// <summary>
        /// This selects the page number based on the rules defined by some chip devices.
        /// If using an STB device, this function would be pointless, so define a dummy function instead.
        /// The current pagebit settings indicate that we have a memory paradigm of:
        /// 
        /// Device type	CyMOS1(STB)		OldCDP_JR/DAC	CDP_JR/PGA/DAC	Driver
        /// PageBit		N/A				0x00			0x00				0x00
        /// Addr0 		0xFF				0xFF			0xFF				0xFF
        /// Addr1		N/A				0x100			0x100							
        ///
        /// This getsupdated when new chips are added making some of the style no longer true.
        /// </summary>
        /// <param name="pageNumber">This is a value of either 0 or 1 where 0 indicates the first RAM page and 1 indicates the second RAM page.</param>
        /// <param name="dutControl">This is a refernece to the object that will drive the I2C layer.</param>
        public static void SetPageBit(byte pageNumber, ref ILowLevelController dutControl)
        {
            try
            {
                // The page bit lives at 0xFF on every page. This is why the page loops treat 0xFF
                // as a boundary.
                dutControl.SetAddress(0xFF);    // the page bit is always at a hard address of 0xff
                dutControl.Write(pageNumber);
            }
            catch (CommunicationException ec)
            {
                throw new CommunicationException("SetPageBit: Cannot set the page bit with the page number: " + pageNumber.ToString() + "\r\n" + ec.Message);
            }
        }

        
        #endregion


        #region Registers and Data Manipulation

        /// <summary>
        /// This changes the state machine's idea of what the register map should look like. 
        /// If the device is connected, this public function actually writes out the changes to the RAM as well.
        /// </summary>
        /// <param name="registerMapTextFile"></param>
        public void ReadRegisterMapFile(string registerMapTextFile)
        {
            if (registerMapTextFile == null)
            {
                DUTException newEx = new DUTException("ReadRegisterMapTextFile: The register map text file string is null.");
                newEx.Log();
                throw newEx;
            }
            // so far so good, lets go get the file 
            LogStatus("ReadRegisterMapFile - Putting the contents of " + registerMapTextFile + " in the current register map.");
            try
            {
                RegisterMap newMap = GenericReadRegisterMapTextFile(registerMapTextFile);
                // When connected, the file is written to the device and then read back into _map.
                // The local map then reflects what the device actually holds, not just what the
                // file said.
                if (_connected)
                {
                    // if we have a connection to the device then write out to memory, 
                    // else the state machine is the only thing that gets updated.
                    WriteRAM(ref newMap);
                    // The read-back covers every address in _map, including ones the file did not
                    // list, so those addresses are refreshed from the device as well.
                    ReadRAM(ref _map); // make sure the state machine is right with what was written to the RAM
                }
                else //just update the local copy - not connected.
                {
                    // When offline, only the addresses present in the file are copied. Registers
                    // the file does not list keep their current values.
                    for (int i = 0; i < newMap.Count; i++)
                    {
                        _map.SetRegister(newMap.Address(i), newMap.Register(i));
                    }
                }
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("ReadRegisterMapFile: Cannot complete the file reading. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }


        /// <summary>
        /// This writes out the register map stored in memory to a file for later reading. Use this function along with ReadRegisterMapFile to
        /// save and restore information about the configuration of the chip.
        /// </summary>
        /// <param name="registerMapTextFile">The full name of the register map file to write out. This file MUST NOT already exist, else an error will be thrown.</param>
        public virtual void WriteRegisterMapTextFile(string registerMapTextFile)
        {
            try
            {
                _map.WriteRegisterMapTextFile(registerMapTextFile);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("WriteRegisterMapTextFile: Cannot complete the file writing. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }


        /// <summary>
        /// This function reads a block of data from the device RAM and stores it in the local register map. It does not change the local map otherwise.
        /// </summary>
        public void ReadAllRegisters()
        {
            LogStatus("ReadAllRegisters - Reading all the registers in the map from the device.");
            try
            {
                if (_connected)
                    ReadRAM(ref _map);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("ReadAllRegisters: Cannot access all the registers. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }


        /// <summary>
        /// This function writes a block of data from the local register map and stores it in the local device RAM. 
        /// </summary>
        public void WriteAllRegisters()
        {
            LogStatus("WriteAllRegisters - Writing all the registers in the map to the device.");
            try
            {
                if (_connected)
                    WriteRAM(ref _map);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("WriteAllRegisters: Cannot access all the registers. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }

        /// <summary>
        /// This function directly reads the data from the local map. No conection to the device is made.
        /// </summary>
        /// <param name="address">This is the Address of the register you would like to read.</param>
        /// <returns>This returns the register value stored on the local memory copy of the register map stored in memory.</returns>
        public byte ReadInMemoryRegister(int address)
        {
            try
            {
                return _map.GetRegister(address);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("ReadInMemoryRegister: Cannot access the register. " + e.Message);
                newEx.Log();
                throw newEx;
            }
        }

        /// <summary>
        /// This function directly reads the data from the physical device RAM. This call updates the local register map.
        /// </summary>
        /// <param name="address">This is the Address of the register you would like to read.</param>
        /// <returns>This returns the register value that was read from the device RAM.</returns>
        public byte ReadRegister(int address)
        {
            try
            {
                if (_connected)
                {
                    // Without a persistent connection, each single-register access opens and
                    // closes the device around the transfer.
                    if (!_leaveConnected)
                        _dut.Open(_serialNumber, _slaveAddress);
                    _dut.SetAddress(address);
                    // The device value is stored in the map first and then read back from it, so
                    // the local copy always matches what the caller receives.
                    _map.SetRegister(address, _dut.Read());
                    if (!_leaveConnected)
                        _dut.Close();
                }
                // When not connected, this returns the in-memory value with no device access.
                return _map.GetRegister(address);
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("ReadRegister: Cannot access the register at " + address.ToString() + " " + e.Message);
                newEx.Log();
                throw newEx;
            }
            finally { }
        }

        /// <summary>
        /// This function directly writes its data to both the local memory copy of the register map and the device RAM
        /// </summary>
        /// <param name="address">This is the Address of the register you would like to read.</param>
        /// <param name="data">This is the date you want to write to that register space.</param>
        public void WriteRegister(int address, byte data)
        {
            try
            {
                // The local map is updated before the device write. If the device write fails, the
                // local map already holds the new value.
                _map.SetRegister(address, data);
                if (_connected)
                {
                    if (!_leaveConnected)
                        _dut.Open(_serialNumber, _slaveAddress);
                    _dut.SetAddress(address);
                    _dut.Write(data);
                    if (!_leaveConnected)
                        _dut.Close();
                }
            }
            catch (Exception e)
            {
                DUTException newEx = new DUTException("WriteRegister: Cannot access the register at " + address.ToString() + " " + e.Message);
                newEx.Log();
                throw newEx;
            }
            finally { }
        }

        /// <summary>
        /// This function actually reads the entire RAM off the device and returns it in the variable passed in the mmap instance.
        /// 
        /// If the function reads in blank data, it is possible the device is not powered or properly connected to the correct
        /// driver, etc, therefore, an error is thrown at the end of the function call.
        /// </summary>
        /// <param name="map">The register map to write the data out to.</param>
        protected void ReadRAM(ref RegisterMap map)
        {
            ReadRAM(ref map, ref _dut, _serialNumber, _slaveAddress);
        }

        /// <summary>
        /// This function actually reads the entire RAM off the device and returns it in the variable passed in the mmap instance.
        /// 
        /// If the function reads in blank data, it is possible the device is not powered or properly connected to the correct
        /// driver, etc, therefore, an error is thrown at the end of the function call.
        /// </summary>
        /// <param name="map">The register map to write the data out to.</param>
        public static void ReadRAM(ref RegisterMap map, ref ILowLevelController dutControl, string serialNumber, int slaveAddress)
        {
            // make a local copy of the register map
            RegisterMap newloc = map.Clone();
            int newAddr = 0;
            int oldAddr = 0;
            // An empty map returns early. The device is never opened, and the map is not checked
            // for all-zero data.
            if (map.Count > 0) oldAddr = newloc.Address(0); else return;

            try
            {
                // This static path always opens and closes the device itself, whatever the
                // PersistConnection setting is.
                dutControl.Open(serialNumber, slaveAddress);
                // The starting page is chosen from the first address in the map. Without it, the
                // page switches inside the loop, which only compare against the previous address,
                // would start from an unknown page. A first address of exactly 0xFF, or of 0x1FF
                // or higher, selects no page here.
                if (oldAddr < 0xff) /* start with page 1 */
                {
                    // make sure we are always on the correct page to start with, otherwise we cannot rely on the 
                    // address we use to write, later in this function.
                    SetPageBit(0x00, ref dutControl);
                }
                else if (oldAddr > 0xff && oldAddr < 0x1ff)
                {
                    // start with page two
                    SetPageBit(0x01, ref dutControl);
                }
                for (int i = 0; i < newloc.Count; i++)
                {
                    // get the real address
                    newAddr = newloc.Address(i);	// which addresses need reads, only ones in the driver map in the algorithm

                    // change page bits first before changing the start address, 
                    // this allows wrapping of data over multiple bytes/pages of ram.
                    // Make sure not to change the page bits on edge cases where 
                    // the registers are within 0xff.
                    if (newAddr > 0xff && oldAddr < 0x100)
                    {
                        // Need a change off page 1 to 2
                        SetPageBit(0x01, ref dutControl);
                    }
                    else if (newAddr < 0x100 && oldAddr > 0xff)
                    {
                        // Need a change off page 2 to 1
                        SetPageBit(0x00, ref dutControl);
                    }

                    // now read the data
                    dutControl.SetAddress(newAddr);
                    newloc.SetRegister(newAddr, (byte)dutControl.Read());
                    oldAddr = newAddr;
                }
                // always leave the device on page no 0x00
                SetPageBit(0x00, ref dutControl);
                dutControl.Close();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
            }

            // My code to determine if something is amiss with the read attempts 
            int countZeros = 0;
            int countOnes = 0;
            // The register bytes are counted as (byte) values. 0 and 255 are the values a bus
            // returns when the device is unpowered or absent.
            for (int i = 0; i < newloc.Count; i++)
            {
                newAddr = (byte)newloc.Register(i);
                                
                // Just increment the counter if its a zero
                if (newAddr == 0) countZeros++;
                if (newAddr == 255) countOnes++;
            }
            // if all the bytes are zeros, then error out and dont return data to be copied. the original data stored is still intact.
            // this error either means there is a communication error with the device or that the part has not been powered at the correct state.
            if (countZeros == newloc.Count)
                throw new CommunicationException("Error while trying to read from the RAM. All the data returned from the map is zeros. Check that the device or the MCU is in a valid state, is connected, or has power. The current register map is not updated; re-read for new data.");
            if (countOnes == newloc.Count)
                throw new CommunicationException("Error while trying to read from the RAM. All the data returned from the map is ones. Check that the device or the MCU is in a valid state, is connected, or has power. The current register map is not updated; re-read for new data.");

            // update the register map with our local accurate copy!
            map = newloc.Clone();
        }


        /// <summary>
        /// This function actually writes the register map data out to the devices.
        /// </summary>
        /// <param name="map">This is a copy of the current registermap which you would like to write out.</param>
        /// <param name="dutControl">This is a reference to the DUT control object that you would like to use to get to the device.</param>
        /// <param name="serialNumber">This is the serial number of the device you would like to talk to.</param>
        /// <param name="slaveAddress">This is the slave address of the device you would like to talk to.</param>
        public static void WriteRAM(ref RegisterMap map, ref ILowLevelController dutControl, string serialNumber, int slaveAddress)
        {

            int newAddr;
            byte newVal;
            int oldAddr = 0;
            // An empty map returns without opening the device.
            if (map.Count > 0) oldAddr = map.Address(0); else return;
            try
            {
                dutControl.Open(serialNumber, slaveAddress);
                try
                {
                    // This uses the same page selection as ReadRAM. The first address decides the
                    // starting page, and crossings of 0xFF/0x100 inside the loop switch it.
                    if (oldAddr < 0xff) /* start with page 1 */
                    {
                        // make sure we are always on the correct page to start with, otherwise we cannot rely on the 
                        // address we use to write, later in this function.
                        SetPageBit(0x00, ref dutControl);
                    }
                    else if (oldAddr > 0xff && oldAddr < 0x1ff)
                    {
                        // start with page two
                        SetPageBit(0x01, ref dutControl);
                    }
                    for (int i = 0; i < map.Count; i++)
                    {
                        // get the real address
                        newAddr = map.Address(i);	// which addresses need writes, only ones in the driver map in the algorithm

                        // change page bits first before changing the start address, 
                        // this allows wrapping of data over multiple bytes/pages of ram.
                        // Make sure not to change the page bits on edge cases where 
                        // the registers are within 0xff.
                        if (newAddr > 0xff && oldAddr < 0x100)
                        {
                            // Need a change off page 1 to 2
                            SetPageBit(0x01, ref dutControl);
                        }
                        else if (newAddr < 0x100 && oldAddr > 0xff)
                        {
                            // Need a change off page 2 to 1
                            SetPageBit(0x00, ref dutControl);
                        }
                        // now write the data
                        newVal = map.Register(i);
                        dutControl.SetAddress(newAddr);
                        dutControl.Write(newVal);
                        oldAddr = newAddr;
                    }

                    // always leave the device on page no 0x00
                    SetPageBit(0x00, ref dutControl);
                    dutControl.Close();
                }
                catch (Exception e)
                {
                   throw e;
                }
            }
            finally
            {
            }
        }


        /// <summary>
        /// This function actually writes the register map data out to the devices.
        /// </summary>
        /// <param name="map">This is a copy of the current registermap which you would like to write out.</param>
        protected void WriteRAM(ref RegisterMap map)
        {
            WriteRAM(ref map, ref _dut, _serialNumber, _slaveAddress);
        }


       

        #endregion


        #region File I/O

        // These functions are publically available to the parent (IT300, IT301, etc) classes, but are still an override of various subclasses.

        /// <summary>
        /// This function reads the register map file and returns the object. It is poosible to write "maps" out to disk that
        /// can be used for multiple different kinds of devices. This is a static function that can be used without a device instance.
        /// </summary>
        /// <param name="fileName">The name and path of the text file containing the formatted data.</param>
        /// <returns>This returns a copy of the register map object.</returns>
        public static RegisterMap GenericReadRegisterMapTextFile(string fileName)
        {
            // check if the file exists or not
            if (!System.IO.File.Exists(fileName))
            {
                throw new CommunicationException("ReadRegisterMapFile: Error in reading the file because the file does not exist. file name = " + fileName);
            }

            // The reader is closed by the overload it is passed to, including when that overload
            // fails.
            return GenericReadRegisterMapTextFile(new System.IO.StreamReader(fileName));
        }

        /// <summary>
        /// This function reads the part number from the register map file. 
        /// </summary>
        /// <param name="fileName">The name and path of the text file containing the formatted data.</param>
        /// <returns>This returns the parts of the part number that is written in the file, split at each '-'.</returns>
        public static string[] GenericRegisterMapPartNumber(string fileName)
        {
            // check if the file exists or not
            if (!System.IO.File.Exists(fileName))
                throw new CommunicationException("GenericRegisterMapHeaders: Error in reading the file because the file does not exist. file name = " + fileName);

            return GenericRegisterMapPartNumber(new System.IO.StreamReader(fileName));
        }

        /// <summary>
        /// This function reads the part number from the register map file. 
        /// </summary>
        /// <param name="fileStream">This parameters can be used when archiving is placed in the library.</param>
        /// <returns>This returns the parts of the part number that is written in the file, split at each '-'.</returns>
        public static string[] GenericRegisterMapPartNumber(System.IO.StreamReader fileStream)
        {
            // Every reader passed in is closed in the finally block below, so the caller cannot
            // reuse the stream afterwards.
            System.IO.StreamReader sr = null;
            string s = "";
            int lineNo = 1;
            System.Collections.ArrayList lines = new System.Collections.ArrayList();
            try
            {
                // put all the lines into an array list so we can search them
                sr = fileStream;
                while (true)
                {
                    s = sr.ReadLine();
                    if (s == null)
                        break;
                    lines.Add(s);
                    lineNo++;
                }
            }
            catch (System.IO.IOException e)
            {
                throw new CommunicationException("GenericRegisterMapPartNumber: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
            // now process the array list and look for the part number
            string[] words = null;
            string[] P0val = null;
            string[] New = null;
            try
            {
                for (lineNo = 0; lineNo < lines.Count; lineNo++)
                {
                    words = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "#");
                    if (words.Length > 1)
                    {
                        // The label is compared with an exact prefix and case. Lines with other
                        // spacing or capitalisation are not matched.
                        bool found = (words[1].StartsWith("Part number") || words[1].StartsWith(" Part Number"));
                        if (found)
                        {
                            // This is the value we need, grab the part number and split it.
                            P0val = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "= ");
                            // The part number is split at each '-'. Example: "AB-12-C" gives three
                            // pieces.
                            New = System.Text.RegularExpressions.Regex.Split(P0val[1], "-");
                            return New;
                        }
                    }
                }
            }
            catch (System.ArgumentOutOfRangeException e)
            {
                throw new CommunicationException("GenericRegisterMapPartNumber: Error while reading the input file because one of the lines contains data that is not in hex format. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            catch (Exception e)
            {
                throw new CommunicationException("GenericRegisterMapPartNumber: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            //if not found return null
            return null;
        }

        /// <summary>
        /// This function reads the register map file and returns the object. It is poosible to write "maps" out to disk that
        /// can be used for multiple different kinds of devices. This is a static function that can be used without a device instance.
        /// </summary>
        /// <param name="fileStream">This parameters can be used when archiving is placed in the library.</param>
        /// <returns>This returns a copy of the register map object.</returns>
        public static RegisterMap GenericReadRegisterMapTextFile(System.IO.StreamReader fileStream)
        {
            System.IO.StreamReader sr = null; string s = ""; int lineNo = 1;
            System.Collections.ArrayList lines = new System.Collections.ArrayList();
            try
            {
                // put all the lines into an array list so we can search them
                sr = fileStream;
                while (true)
                {
                    s = sr.ReadLine();
                    if (s == null)
                        break;
                    lines.Add(s);
                    lineNo++;
                }
            }
            catch (System.IO.IOException e)
            {
                throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
            // now process the array list and set out the return values
            string[] words = null;
            string[] comments = null;
            System.Collections.ArrayList address = new System.Collections.ArrayList();
            System.Collections.ArrayList data = new System.Collections.ArrayList();

            s = "";
            int hFigure = 0;
            try
            {
                for (lineNo = 0; lineNo < lines.Count; lineNo++)
                {
                    // Everything after '#' is treated as a comment. Lines that are blank or
                    // contain only a comment are skipped.
                    comments = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "#");
                    if (comments[0].Length > 0)
                    {
                        // get the contents of the line without comments
                        words = System.Text.RegularExpressions.Regex.Split((string)comments[0], ",");
                        // Each data line must be exactly "address,value". Anything else fails the
                        // whole parse and no map is returned.
                        if (words.Length != 2)
                        {
                            // so we cannot properly cast an integer, throw an error
                            throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the file. There are not two elements on the current line. line number = " + lineNo.ToString() + " number of elements = " + words.Length.ToString() + " line = " + s);
                        }
                        // Read in the address as it was passed, no need to convert this into a hex number.
                        address.Add(int.Parse(words[0]));
                        // remove the h at the end of the word,
                        // if we find an h in the second word.
                        // get read of the H at the end of the word, since we are trying to convert to hex
                        // return the truncated word as the string to parse.
                        hFigure = words[1].IndexOf("h");
                        if (hFigure > -1)
                        {
                            data.Add(byte.Parse(words[1].Substring(0, hFigure), System.Globalization.NumberStyles.HexNumber));
                        }
                        else
                        {
                            throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the file. The hex number was not formatted correctly. line number = " + lineNo.ToString());
                        }
                    }
                }
            }
            catch (System.ArgumentOutOfRangeException e)
            {
                throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file because one of the lines contains data that is not in hex format. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            catch (System.FormatException e)
            {
                throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file because one of the lines is not formatted correctly. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            catch (Exception e)
            {
                throw new CommunicationException("GenericReadRegisterMapTextFile: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            // the things we have read are in the correct format
            RegisterMap newMap = new RegisterMap(false); // this register map will NOT be connected to the driver.
            for (lineNo = 0; lineNo < address.Count; lineNo++)
            {
                newMap.AddRegister((int)address[lineNo], (byte)data[lineNo]);
            }

            return newMap;
        }


        /// <summary>
        /// This function reads the pull range from the register map file. 
        /// </summary>
        /// <param name="fileName">The name and path of the text file containing the formatted data.</param>
        /// <returns>This returns the pull range that is written in the file.</returns>
        public static string GenericRegisterMapPullRange(string fileName)
        {
            // check if the file exists or not
            if (!System.IO.File.Exists(fileName))
                throw new CommunicationException("GenericRegisterMapPullRange: Error in reading the file because the file does not exist. file name = " + fileName);

            return GenericRegisterMapPullRange(new System.IO.StreamReader(fileName));
        }

        /// <summary>
        /// This function reads the pull range from the register map file. 
        /// </summary>
        /// <param name="fileStream">This parameters can be used when archiving is placed in the library.</param>
        /// <returns>This returns the pull range that is written in the file.</returns>
        public static string GenericRegisterMapPullRange(System.IO.StreamReader fileStream)
        {
            System.IO.StreamReader sr = null;
            string s = "";
            int lineNo = 1;
            System.Collections.ArrayList lines = new System.Collections.ArrayList();
            try
            {
                // put all the lines into an array list so we can search them
                sr = fileStream;
                while (true)
                {
                    s = sr.ReadLine();
                    if (s == null)
                        break;
                    lines.Add(s);
                    lineNo++;
                }
            }
            catch (System.IO.IOException e)
            {
                throw new CommunicationException("GenericRegisterMapPullRange: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
            // now process the array list and look for the pull range
            string[] words = null;
            string[] P0val = null;
            try
            {
                for (lineNo = 0; lineNo < lines.Count; lineNo++)
                {
                    words = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "#");
                    if (words.Length > 1)
                    {
                        bool found = (words[1].StartsWith(" Pull Range") || words[1].StartsWith("Pull Range"));
                        if (found)
                        {
                            // This is the value we need, grab the pull range.
                            P0val = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "= ");
                            return P0val[1];
                        }
                    }
                }
            }
            catch (System.ArgumentOutOfRangeException e)
            {
                throw new CommunicationException("GenericRegisterMapPullRange: Error while reading the input file because one of the lines contains data that is not in hex format. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            catch (Exception e)
            {
                throw new CommunicationException("GenericRegisterMapPullRange: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            // A missing pull range gives an empty string, unlike the part number, which gives
            // null.
            return "";
        }


        /// <summary>
        /// This function reads the user comments from the register map file.
        /// </summary>
        /// <param name="fileName">The name and path of the text file containing the formatted data.</param>
        /// <returns>This returns the user comments, one per line.</returns>
        public static string GenericRegisterMapComments(string fileName)
        {
            // check if the file exists or not
            if (!System.IO.File.Exists(fileName))
                throw new CommunicationException("GenericRegisterMapComments: Error in reading the file because the file does not exist. file name = " + fileName);

            return GenericRegisterMapComments(new System.IO.StreamReader(fileName));
        }

        /// <summary>
        /// This function reads the user comments from the register map file.
        /// </summary>
        /// <param name="fileStream">This parameters can be used when archiving is placed in the library.</param>
        /// <returns>This returns the user comments, one per line.</returns>
        public static string GenericRegisterMapComments(System.IO.StreamReader fileStream)
        {
            System.IO.StreamReader sr = null;
            string s = "";
            int lineNo = 1;
            System.Collections.ArrayList lines = new System.Collections.ArrayList();
            try
            {
                // put all the lines into an array list so we can search them
                sr = fileStream;
                while (true)
                {
                    s = sr.ReadLine();
                    if (s == null)
                        break;
                    lines.Add(s);
                    lineNo++;
                }
            }
            catch (System.IO.IOException e)
            {
                throw new CommunicationException("GenericRegisterMapComments: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
            // now process the array list and set out the return values
            string[] words = null;
            string comments = "";
            int startComments = 0;
            int endComments = 0;
            try
            {
                for (lineNo = 0; lineNo < lines.Count; lineNo++)
                {
                    // Only the last start marker and the last end marker are kept. If either is
                    // missing, or the end comes before the start, the loop below runs zero times
                    // and an empty string is returned.
                    if (System.Convert.ToString(lines[lineNo]).Contains("#User Comments") || System.Convert.ToString(lines[lineNo]).Contains("# User Comments"))
                    {
                        startComments = lineNo + 1;
                    }
                    if (System.Convert.ToString(lines[lineNo]).Contains("#End Comments") || System.Convert.ToString(lines[lineNo]).Contains("# End Comments"))
                    {
                        endComments = lineNo;
                    }
                }
                for (lineNo = startComments; lineNo < endComments; lineNo++)
                {
                    words = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "#");
                    if (words.Length > 1)
                    {
                        // Only the text between the first and second '#' on each line is kept, and
                        // each piece gets its own newline.
                        comments = comments + words[1] + Environment.NewLine;
                    }
                }
            }
            catch (System.ArgumentOutOfRangeException e)
            {
                throw new CommunicationException("GenericRegisterMapComments: Error while reading the input file because one of the lines contains data that is not in hex format. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            catch (Exception e)
            {
                throw new CommunicationException("GenericRegisterMapComments: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }

            return comments;
        }


        #endregion


        #region Settings

        /// <summary>
        /// This function reads the numeric values from the driver. This is public access to the final value.
        /// </summary>
        /// <param name="settingName">This is a string name for a specific setting in the map. It is defined in the configuration XML file.</param>
        /// <returns>This returns the device setting values that represents the chips internal configuration.</returns>
        public long ReadSetting(string settingName)
        {
            long returnValue = 0;
            if (settingName == null)
            {
                DUTException newEx = new DUTException("ReadSetting: Cannot access the requested register because the settingName is null.");
                newEx.Log();
                throw newEx;
            }
            // Setting names are matched in lower case. The XML keys are stored lowered, so lookups
            // ignore case.
            settingName = settingName.ToLower(); // as the xml file is being imported, the values are automatically set to lower case to enforce case sensitivity. 
            if (_settings.ContainsKey(settingName))
            {
                try
                {
                    chipConfigGroupSetting aReg = (chipConfigGroupSetting)_settings.GetValueByKey(settingName); // get the setting out of the list
                    // should now have a set of registers that need to be accessed
                    int maskedvalue;
                    byte tempByte, theMask;
                    for (int i = 0; i < aReg.register.Length; i++)
                    {
                        // get the register out of the setting
                        register reg = aReg.register[i];
                        // load the address of the register
                        tempByte = ReadRegister((int)reg.addr); // address of the register, will not throw an exception if the device is not connected.

                        theMask = reg.mask;	// get the mask

                        // The mask is applied before the shift, so startBit counts from bit 0 of
                        // the register. Example: a byte of 0xB4 with mask 0x3C and startBit 2
                        // gives (0xB4 & 0x3C) = 0x34, and 0x34 >> 2 = 0x0D.
                        maskedvalue = (byte)(tempByte & theMask) >> reg.startBit; // mask the value, then bit shift down to get the actual register setting related to the task.
                        // lsb places this register's field inside the full setting value. Fields
                        // from several registers are added together, so their lsb ranges are
                        // assumed not to overlap. Example: field 0x0D with lsb 4 adds 0xD0 to the
                        // result.
                        returnValue += ((long)maskedvalue) << reg.lsb;	// some values need to be bitshifted depending on the register mapping. LSB specifies this value, if 0 then no shift is performed.
                    }
                    return returnValue;
                }
                catch (Exception e)
                {
                    DUTException newEx = new DUTException("ReadSetting: Cannot read the setting " + settingName + " " + e.Message);
                    newEx.Log();
                    throw newEx;
                }
            }
            else
            {
                DUTException newEx = new DUTException("ReadSetting: Cannot access the requested register " + settingName);
                newEx.Log();
                throw newEx;
            }
        }

        /// <summary>
        /// This function writes the properly formatted numeric value to the device register map. 
        /// </summary>
        /// <param name="settingName">This is a string name for a specific setting in the map. It is defined in the configuration XML file.</param>
        /// <param name="settingValue">This is the numeric setting that you want to update in the register map.</param>
        public void WriteSetting(string settingName, long settingValue)
        {
            if (settingName == null)
            {
                DUTException newEx = new DUTException("WriteSetting: Cannot access the requested register because the settingName is null.");
                newEx.Log();
                throw newEx;
            }
            settingName = settingName.ToLower(); // as the xml file is being imported, the values are automatically set to lower case to enforce case sensitivity. 
            if (_settings.ContainsKey(settingName))
            {
                try
                {
                    chipConfigGroupSetting aReg = (chipConfigGroupSetting)_settings.GetValueByKey(settingName); // get the setting out of the list
                    // should now have a set of registers that need to be accessed
                    byte tempByte, theMask;
                    long tempLong;
                    int newByteShifted;
                    // The read-only check runs before any register is read or written, so a
                    // refused write leaves the map and the device unchanged.
                    if (aReg.readOnly) // cannot write to this value, it is read only
                    {
                        DUTException readOnlyEx = new DUTException("WriteSetting: The requested setting cannot be written because it is read-only");
                        readOnlyEx.Log();
                        throw readOnlyEx;
                    }
                    // The upper limit is 2^numberOfBits - 1, compared as a double. Example: with 5
                    // bits the largest value allowed is 31. Negative values are not rejected here.
                    if (settingValue > (Math.Pow(2, aReg.numberOfBits) - 1)) // cannot be written
                    {
                        DUTException tooLargeEx = new DUTException("WriteSetting: The new setting value is too large for " + settingName);
                        tooLargeEx.Log();
                        throw tooLargeEx;
                    }
                    // Each register is read and then written in turn. If a later register fails,
                    // the registers before it have already been changed.
                    for (int i = 0; i < aReg.register.Length; i++)
                    {
                        // get the register out of the setting
                        register reg = aReg.register[i];
                        // load the address of the register
                        tempByte = ReadRegister((int)reg.addr); // address of the register
                        theMask = reg.mask;	// get the mask
                        // This is the reverse of ReadSetting. The value is shifted down by lsb to
                        // get this register's slice, then up by startBit into its place. Example:
                        // value 0x1D0 with lsb 4 and startBit 2 gives 0x1D << 2 = 0x74.
                        tempLong = ((settingValue >> reg.lsb) << reg.startBit); // the value can sometimes be shifted for cases where a variable is larger than a single byte so it proceeds the first bytes.
                        // The mask drops any bits that belong to other registers or that fall
                        // outside this field. Example: 0x74 & 0x3C = 0x34.
                        tempLong = tempLong & theMask; // truncate any remaining values that are not part of the register
                        // The bits outside the mask keep what the register already held, and only
                        // the masked field is replaced. Because the field was masked above, the
                        // two parts never overlap, so adding them gives the same result as OR.
                        // Example: tempByte 0xC3 with mask 0x3C gives (0xC3 & 0xC3) + 0x34 = 0xF7.
                        newByteShifted = (byte)(((~theMask) & tempByte) + (byte)tempLong); // have to add an additional byte conversion to properly cast the value correctly.
                        WriteRegister((int)reg.addr, (byte)newByteShifted);	// write the value.  The WriteRegister() function only updates the local map if the device is not connected.
                    }

                }
                catch (Exception e)
                {
                    DUTException newEx = new DUTException("WriteSetting: Cannot write the setting " + settingName + " " + e.Message);
                    newEx.Log();
                    throw newEx;
                }
            }
            else
            {
                DUTException newEx = new DUTException("WriteSetting: Cannot access the requested register " + settingName);
                newEx.Log();
                throw newEx;
            }
        }


        #endregion


        #region Events

        /// <summary>
        /// This event can be subscribed to in order to watch for status messages from the object. 
        /// This is required to broadcast status messages to an application; it is important to recognized
        /// that the status message is broad casted from this object only when an event handler is present.
        /// If no event handler is present, no message is sent to any target.
        /// </summary>
        public event SendStatusMessageEventHandler SendStatusMessage;

        /// <summary>
        /// This function is called whenever the object needs to broadcast a string status message.
        /// </summary>
        /// <param name="message">This is the message you want to send to the application.</param>
        protected void RaiseSendStatusMessageEvent(string message)
        {
            // The handler is copied to a local first, so a subscriber removed between the null
            // check and the call cannot cause a null call.
            SendStatusMessageEventHandler handler = SendStatusMessage;
            if (handler != null)
                handler(message);
        }

        #endregion

        #region Generic functions that work with the MCU
        /// <summary>
        /// This function reads the XTAL line from the register map file.
        /// </summary>
        /// <returns>This returns the XTAL line split at " = ", or null if it is not found.</returns>
        /// <param name="fileName">The name and path of the text file containing the formatted data.</param>
        public static string[] UseXTAL(string fileName)
        {
            // check if the file exists or not
            if (!System.IO.File.Exists(fileName))
                throw new CommunicationException("UseXTAL: Error in reading the file because the file does not exist. file name = " + fileName);

            return UseXTAL(new System.IO.StreamReader(fileName));
        }

        /// <summary>
        /// This function reads the CLKIN line from the register map file.
        /// </summary>
        /// <returns>This returns the CLKIN line split at " = ", or null if it is not found.</returns>
        /// <param name="fileName">The name and path of the text file containing the formatted data.</param>
        public static string[] UseCLKIN(string fileName)
        {
            // check if the file exists or not
            if (!System.IO.File.Exists(fileName))
                throw new CommunicationException("UseCLKIN: Error in reading the file because the file does not exist. file name = " + fileName);

            return UseCLKIN(new System.IO.StreamReader(fileName));
        }

        /// <summary>
        /// This function reads the XTAL line from the register map file.
        /// </summary>
        /// <returns>This returns the XTAL line split at " = ", or null if it is not found.</returns>
        /// <param name="fileStream">This parameters can be used when archiving is placed in the library.</param>
        public static string[] UseXTAL(System.IO.StreamReader fileStream)
        {
            System.IO.StreamReader sr = null;
            string s = "";
            int lineNo = 1;
            System.Collections.ArrayList lines = new System.Collections.ArrayList();
            try
            {
                // put all the lines into an array list so we can search them
                sr = fileStream;
                while (true)
                {
                    s = sr.ReadLine();
                    if (s == null)
                        break;
                    lines.Add(s);
                    lineNo++;
                }
            }
            catch (System.IO.IOException e)
            {
                throw new CommunicationException("UseXTAL: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
            // now process the array list and look for the XTAL header
            string[] words = null;
            string[] P0val = null;
            try
            {
                for (lineNo = 0; lineNo < lines.Count; lineNo++)
                {
                    words = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "#");
                    if (words.Length > 1)
                    {
                        bool found = (words[1].StartsWith("XTAL") || words[1].StartsWith(" XTAL"));
                        if (found)
                        {
                            // This is the value we need, split the line and return it.
                            P0val = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], " = ");
                            return P0val;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw new CommunicationException("UseXTAL: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            // Null means no XTAL line was found.
            return null;
        }

        /// <summary>
        /// This function reads the CLKIN line from the register map file.
        /// </summary>
        /// <returns>This returns the CLKIN line split at " = ", or null if it is not found.</returns>
        /// <param name="fileStream">This parameters can be used when archiving is placed in the library.</param>
        public static string[] UseCLKIN(System.IO.StreamReader fileStream)
        {
            System.IO.StreamReader sr = null;
            string s = "";
            int lineNo = 1;
            System.Collections.ArrayList lines = new System.Collections.ArrayList();
            try
            {
                // put all the lines into an array list so we can search them
                sr = fileStream;
                while (true)
                {
                    s = sr.ReadLine();
                    if (s == null)
                        break;
                    lines.Add(s);
                    lineNo++;
                }
            }
            catch (System.IO.IOException e)
            {
                throw new CommunicationException("UseCLKIN: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }          
            finally
            {
                if (sr != null)
                    sr.Close();
            }
            // now process the array list and look for the CLKIN header
            string[] words = null;
            string[] P0val = null;
            try
            {
                for (lineNo = 0; lineNo < lines.Count; lineNo++)
                {
                    words = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], "#");
                    if (words.Length > 1)
                    {
                        bool found = (words[1].StartsWith("CLKIN") || words[1].StartsWith(" CLKIN"));
                        if (found)
                        {
                            // This is the value we need, split the line and return it.
                            P0val = System.Text.RegularExpressions.Regex.Split((string)lines[lineNo], " = ");
                            return P0val;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw new CommunicationException("UseCLKIN: Error while reading the input file. line number = " + lineNo.ToString() + " line = " + s + " Details: " + e.Message);
            }
            // Null means no CLKIN line was found.
            return null;
        }

        #endregion
    }
}
