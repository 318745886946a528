using System;
using System.IO;
using System.Collections;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// The RegisterMap class abstracts the data and interaction with the register map away from an actual class that would require 
    /// frequent updates.  The RegisterMap class currently supports the DUTs that are record/playback only.
    /// </summary>
    public class RegisterMap
    {
        /// <summary>
        /// Summary:
        /// Data is the byte array (ArrayList) that stores the data contained in the register map.
        /// </summary>
        private ArrayList _data;

        /// <summary>
        /// A hashtable that is used only if the register addresses are enforced as being unique.
        /// </summary>
        private Hashtable _map;

        /// <summary>
        /// Summary:
        /// Addresses is the byte array (ArrayList) that stores the addresses corresponding to their respective data contained in the register map.
        /// </summary>
        private ArrayList _addresses;

        /// <summary>
        /// Summary:
        /// allows the code to enforce or not enforce the constraint 
        /// that all register addresses must be unique (not equal to any other).
        /// </summary>
        private bool _allowUniqueAddresses;


        /// <summary>
        /// Summary:
        /// The default constructor.
        /// </summary>
        public RegisterMap()
        {
            // This mode stores data by index only, allows duplicate addresses and leaves _map
            // null.
            _data = new ArrayList();
            _addresses = new ArrayList();
            _allowUniqueAddresses = false;
        }

        /// <summary>
        /// Summary:
        /// The overloaded constructor.
        /// If allowUniqueAddresses is true, then the map must be accessed
        /// by address and not index.
        /// </summary>
        public RegisterMap(bool allowUniqueAddresses)
        {
            // Exactly one of _map or _data is created, depending on the mode. Every method
            // branches on _allowUniqueAddresses so it never touches the null one.
            _addresses = new ArrayList();

            _allowUniqueAddresses = allowUniqueAddresses;
            if (_allowUniqueAddresses)
            {
                _map = new Hashtable();
            }
            else
            {
                _data = new ArrayList();
            }
        }

        /// <summary>
        /// Summary:
        /// The overloaded constructor.
        /// </summary> 
        public RegisterMap(string registerMapConfigFile, bool allowUniqueAddresses)
            : this(allowUniqueAddresses)
        {
            // The file is parsed into a temporary map and then copied in through AddRegister, so
            // unique mode rejects duplicate addresses in the file.
            RegisterMap new_map = DUTBase.GenericReadRegisterMapTextFile(registerMapConfigFile);

            for (int i = 0; i < new_map.Count; i++)
            {
                int addr = new_map.Address(i);
                this.AddRegister(addr, new_map.Register(i));
            }
        }

        public RegisterMap(System.IO.Stream registerMapFileStream, bool allowUniqueAddresses)
            : this(allowUniqueAddresses)
        {
            RegisterMap new_map = DUTBase.GenericReadRegisterMapTextFile(new System.IO.StreamReader(registerMapFileStream));
            for (int i = 0; i < new_map.Count; i++)
            {
                int addr = new_map.Address(i);
                this.AddRegister(addr, new_map.Register(i));
            }
        }

        /// <summary>
        /// Summary:
        /// Adds the register at a particular address.
        /// </summary>
        public void AddRegister(int address, byte data)
        {
            if (_allowUniqueAddresses)
            {
                // A duplicate address throws ArgumentOutOfRangeException, not ArgumentException.
                if (_map.Contains(address))
                {
                    throw new ArgumentOutOfRangeException("RegisterMap.AddRegister: this address already exists in the map. attempted address = " + address.ToString());
                }
                // Both the hashtable and the address list are updated, so index order (insertion
                // order) and lookup by address stay consistent.
                _map.Add(address, data);
                _addresses.Add(address);
            }
            else
            {
                _data.Add(data);
                _addresses.Add(address);
            }
        }

        /// <summary>
        /// Summary:
        /// returns the byte at a specific register address
        /// </summary>
        public byte GetRegister(int address)
        {
            // Lookup by address works only in unique mode; in the other mode the same address may
            // appear more than once.
            if (_allowUniqueAddresses)
            {
                if (_map.Contains(address))
                {
                    return (byte)_map[address];
                }
                else
                    throw new ArgumentOutOfRangeException("RegisterMap.GetRegister: that address does not exist in the register map. attemped address = " + address.ToString());
            }
            else
                throw new ArgumentException("RegisterMap.GetRegister: cannot access a register using the address when the set of addresses is not unique.");
        }

        /// <summary>
        /// Summary:
        /// sets the byte at a specific register address
        /// </summary>
        public void SetRegister(int address, byte data)
        {
            if (_allowUniqueAddresses)
            {
                if (_map.Contains(address))
                {
                    _map[address] = data;
                }
                else
                    throw new ArgumentOutOfRangeException("RegisterMap.SetRegister: that address does not exist in the register map. attemped address = " + address.ToString());
            }
            else
                throw new ArgumentException("RegisterMap.SetRegister: cannot access a register using the address when the set of addresses is not unique.");
        }

        /// <summary>
        /// Summary:
        /// Returns the address at a specific index inside the data structure of the RegisterMap
        /// </summary>		
        public int Address(int index)
        {
            if (index < 0 || index >= Count)
            {
                throw new ArgumentOutOfRangeException("index", "Address: the index is out of range. index = " + index.ToString() + " count = " + Count.ToString());
            }

            // This works in both modes because _addresses is filled in every mode.
            return (int)_addresses[index];
        }

        /// <summary>
        /// Summary:
        /// Returns the byte at a specific index inside the data structure of the Register map
        /// </summary>
        public byte Register(int index)
        {
            if (!(index >= 0 && index < Count))
            {
                throw new ArgumentOutOfRangeException("index", "Register: the index is out of range. index = " + index.ToString() + " count = " + Count.ToString());
            }

            if (_allowUniqueAddresses)
            {
                // In unique mode, the index is turned into an address through the
                // insertion-ordered list, and the address is then looked up in the hashtable.
                return (byte)_map[_addresses[index]];
            }
            else
                return (byte)_data[index];
        }

        /// <summary>
        /// Property to access the count of the registers.
        /// </summary>
        public int Count
        {
            get
            {
                return _addresses.Count;
            }
        }

        /// <summary>
        /// Function to Clone a register map, effectively creating a second one 
        /// separate from the initial one so that one can freely be manipulated without affecting the other.
        /// </summary>
        public RegisterMap Clone()
        {
            // The copy uses the same mode as the source. Values are bytes stored in new
            // containers, so changes to one map do not affect the other.
            RegisterMap newRegMap = new RegisterMap(_allowUniqueAddresses);

            if (newRegMap._allowUniqueAddresses)
            {
                for (int i = 0; i < this.Count; i++)
                {
                    newRegMap._map.Add(_addresses[i], _map[_addresses[i]]);
                    newRegMap._addresses.Add(this._addresses[i]);
                }
            }
            else
                for (int i = 0; i < this.Count; i++)
                {
                    newRegMap._addresses.Add(_addresses[i]);
                    newRegMap._data.Add(_data[i]);
                }

            return newRegMap;
        }

        /// <summary>
        /// Summary:
        /// Writes the data in the register map out to a text file.
        /// </summary>
        /// <param name="registerMapTextFile">register map text file : is the path to the text file that holds the register map (main regs and shadow regs) for the DUT.</param>
        public virtual void WriteRegisterMapTextFile(string registerMapTextFile)
        {
            WriteRegMapTextFile(registerMapTextFile, this.Count);

        }

        /// <summary>
        /// Summary:
        /// Writes the data in the register map out to a text file.
        /// </summary>
        /// <param name="registerMapTextFile">register map text file : is the path to the text file that holds the register map (main regs and shadow regs) for the DUT.</param>
        public virtual void WriteRegisterMapTextFile_FirstPageOnly(string registerMapTextFile)
        {
            // The first page is the first 256 entries in insertion order, not addresses 0 through
            // 255.
            WriteRegMapTextFile(registerMapTextFile, Math.Min(256, this.Count));
        }


        private void WriteRegMapTextFile(string fileName, int regCountToSave)
        {
            StreamWriter textfile = null;
            try
            {

                if (fileName == null)
                {
                    throw new System.ArgumentException("WriteRegisterMapTextFile: The register map text file string is null.");
                }

                string[] ss = new string[regCountToSave];
                for (int i = 0; i < ss.Length; i++)
                {
                    // Each line has the format "  5,0ah": the address is padded to 3 characters,
                    // then a comma, then two lowercase hex digits and "h".
                    ss[i] = this.Address(i).ToString().PadLeft(3, ' ') + "," + this.Register(i).ToString("x").PadLeft(2, '0') + "h";
                }

                // The whole output is built before the file is opened, so an index error cannot
                // leave a partly written file. The file is created or overwritten.
                textfile = new StreamWriter(fileName);
                for (int i = 0; i < ss.Length; i++)
                    textfile.WriteLine(ss[i]);
            }
            catch (Exception exc1)
            {
                throw exc1;
            }
            finally
            {
                if (textfile != null) textfile.Close(); // implicit flush
            }
        }


    }
}
