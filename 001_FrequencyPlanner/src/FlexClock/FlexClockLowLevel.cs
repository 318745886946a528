using System.Threading;
using System;
using MCUInterfaceExpanded;
using System.IO;


namespace FlexClock
{
	/// <summary>
	/// Wraps the MCU link to the board. Every register access goes through _usbMcu, and hardware
	/// errors are rethrown as CommunicationException with the command byte added to the message.
	/// </summary>
	public class FlexClockLowLevel : ILowLevelController
	{
		// When a function fails the function needs to throw the following types of exceptions: CommunicationException, ArgumentException, 
		// ArgumentNullException, ArgumentOutOfRangeException, and IOException as these are trapped in the UI code. Other types of exceptions can be 
		// thrown, but they will not be trapped in the UI. If the exceptions are not trapped then the UI will catch all exceptions and display the 
		// message contained with the exception and a generic exception message.
		private F32xMCUCommunication _usbMcu;

		// The communication settings are dependent on the device and using the correct EVB.
		private static byte I2C_SLAVE_ADDR = 0x80;
		private static byte I2C_WRITE = 0x40;
		private static byte I2C_READ = 0xC0;
		private static byte I2C_SET_ADDR = 0x00;
		private static byte I2C_WRITE_ARRAY = 0x20;

		public FlexClockLowLevel()
		{
			// This constructor does not need a serial number as the user must specify one when opening the connection.
			this._usbMcu = new F32xMCUCommunication();
			this._usbMcu.CommunicationWithDUTMode = F32xMCUCommunication.CommunicationModeType.I2C_Master_8_Bit_Register;
		}

		/// <summary>
		/// The given link is used as is. Unlike the parameterless constructor, this one does not
		/// set the communication mode, so the mode the caller set is kept.
		/// </summary>
		public FlexClockLowLevel(F32xMCUCommunication mcu)
		{
			this._usbMcu = mcu;
		}

		///<summary> 
		/// Close calls the USBMCU.Close() command which closes down the serial interface and deallocates relevant memory.
		///</summary> 
		public void Close()
		{
			this._usbMcu.Close();
		}

		public void Open(string evbSerialNumber)
		{
			// With no address given, the 7-bit slave address 0x70 is used.
			Open(evbSerialNumber, 0x70);
		}

		public void Open(string evbSerialNumber, int i2cAddress)
		{
			// The port is opened before the slave address is sent, because SetI2CSlaveAddress
			// talks through it. The (byte) cast below keeps only the low byte, so 0x170 arrives as
			// 0x70 and passes the 127 check.
			this._usbMcu.Open(evbSerialNumber, F32xMCUCommunication.ConnectedControllerStringOption.SingleConnectedDevice);

			//Set the I2C Slave Address onthe MCU
			this.SetI2CSlaveAddress((byte)i2cAddress);
		}

		///<summary> 
		/// Sets the device state using a register map file.
		///</summary> 
		public void ReadRegisterMapFile(string fileName)
		{
			// Registers are written one at a time in file order, so if one fails, those before it
			// stay written on the device. Only CommunicationException and
			// ArgumentOutOfRangeException are rewrapped; other exception types pass through
			// unchanged.
			try
			{
				RegisterMap rmap = DUTBase.GenericReadRegisterMapTextFile(fileName);

				for (int indx = 0; indx < rmap.Count; indx++)
				{
					this.SetAddress(rmap.Address(indx));
					// The cast keeps the low 8 bits of each register value.
					this.Write((byte)rmap.Register(indx));
				}
			}
			catch (CommunicationException cex)
			{
				throw new CommunicationException(cex.Status, "ReadRegisterMapFile: " + cex.Message);
			}
			catch (ArgumentOutOfRangeException ex)
			{
				throw new CommunicationException("ReadRegisterMapFile: Error while reading the input file and setting the register map. Details: " + ex.Message);
			}
		}

		public void SetI2CSlaveAddress(byte address)
		{
			// I2C slave addresses are 7 bits, so 0x7F is the largest allowed.
			if (address > 0x7f)
			{
				throw new CommunicationException("The I2C slave address is out of range. It cannot be larger than 127.");
			}
			try
			{
				//Write the I2C communication settings to the MCU
				this._usbMcu.CommunicateWithDUT(I2C_SLAVE_ADDR, address, 0);
			}
			catch (CommunicationException cex)
			{
				throw new CommunicationException(cex.Status, "Flex Clock Set I2C Slave Address (" + I2C_SLAVE_ADDR.ToString("X") + "h) error. " + cex.Message);
			}
		}

		public int ReadVoltage()
		{
			try
			{
				//Send the message and store the response.
				byte[] returnMessage = _usbMcu.QueryAnalogVoltage();
				//The first byte will be the MSB and the second byte will be the LSB.
				int MSB = returnMessage[1];
				// Bytes 1 and 2 form a big-endian 16-bit value and byte 0 is not used. For example
				// 0x01 and 0x2C give 300.
				int value = (MSB << 8) + returnMessage[2];

				//Return the real device value. 
				return value;
			}
			catch (CommunicationException cex)
			{
				//All errors that occur need to be thrown as a CommunicationException so that the UI and test code can trap them.
				throw new CommunicationException(cex.Status, "Flex Clock Read Voltage error. " + cex.Message);
			}
		}

		/// <summary>
		/// Reads whichever register the last SetAddress selected. 0xFF is sent as the data byte,
		/// and the register contents come back in byte 1.
		/// </summary>
		public byte Read()
		{
			try
			{
				//Send the command to read the active address.
				byte[] temp = _usbMcu.CommunicateWithDUT(I2C_READ, (byte)0xFF, 0);
				//The second byte is the register contents, use it as the return value.
				return temp[1];
			}
			catch (CommunicationException cex)
			{
				//All errors that occur need to be thrown as a CommunicationException so that the UI and test code can trap them.
				throw new CommunicationException(cex.Status, "Flex Clock Read (" + I2C_READ.ToString("X") + "h) error. " + cex.Message);
			}
		}

		public void SetAddress(int address)
		{
			if (address > 511 || address < 0)
			{
				throw new System.ArgumentOutOfRangeException("register address", "The register address is out of range for the Flex Clock device. It can only be 0 to 511 inclusive.");
			}
			try
			{
				int temp = address;
				// Addresses 256 to 511 are sent as their low byte, so 300 goes out as 44, the same
				// byte as address 44.
				if (address > 255)
				{
					temp = address - 256;
				}

				//Send the address of the register to communicate with.
				_usbMcu.CommunicateWithDUT(I2C_SET_ADDR, (byte)temp, 0);
			}
			catch (CommunicationException cex)
			{
				//All errors that occur need to be thrown as a CommunicationException so that the UI and test code can trap them.
				throw new CommunicationException(cex.Status, "Flex Clock Set Register Address (" + I2C_SET_ADDR.ToString("X") + "h) error. " + cex.Message);
			}
		}

		public void Write(byte data)
		{
			try
			{
				//Send the command byte plus the data to write to the Control Register.
				_usbMcu.CommunicateWithDUT(I2C_WRITE, data, 0);
			}
			catch (CommunicationException cex)
			{
				//All errors that occur need to be thrown as a CommunicationException so that the UI and test code can trap them.
				throw new CommunicationException(cex.Status, "Flex Clock Write (" + I2C_WRITE.ToString("X") + "h) error. " + cex.Message);
			}
		}

		public void WriteArray(byte[] data)
		{
			try
			{
				_usbMcu.CommunicateWithDUT(I2C_WRITE_ARRAY, data, 100);
			}
			catch (CommunicationException cex)
			{
				throw new CommunicationException(cex.Status, "Flex Clock Write (" + I2C_WRITE_ARRAY.ToString("X") + "h) error. " + cex.Message);
			}
		}

		public void BurnNVMRegister(byte nvmAddress, byte regData)
		{
			if (nvmAddress > 127)
			{
				throw new System.ArgumentOutOfRangeException("nvm address", "The NVM address cannot be greater than 127.");
			}
			// The range check runs first, so an out-of-range address throws even when regData is
			// zero. A zero value returns without touching the device.
			if (regData == 0)
			{
				//No bits in a bit-set register are burned, no need to do anything with a zero as the value, even if this value is intentional.
				return;
			}

			byte xecListData = regData;
			// Bits 5 and 6 of nvmAddress move to bits 6 and 7 of both page bytes, and the two
			// bytes differ only by 8. For 0x45 the high page is 0x8C, the low page is 0x84, and
			// the list address starts at (0x45 & 0x1F) << 3 = 0x28.
			byte xecHiPage = (byte)(((nvmAddress & 0x60) << 1) + 12);
			byte xecLoPage = (byte)(((nvmAddress & 0x60) << 1) + 4);
			byte xecListAddrInit = (byte)((nvmAddress & 0x1F) << 3);

			// There is one burn sequence per set bit of regData, LSB first. Bit i replaces the low
			// three bits of the list address, so bit 2 in the 0x45 example gives 0x2A.
			for (byte i = 0; i < 8; i++)
			{
				if ((xecListData & 0x01) == 0x01)
				{
					xecListAddrInit = (byte)((xecListAddrInit & 0xF8) + i);
					// Set address to NVM_XECL
					this.SetAddress(214);
					//Write the low word first.
					this.Write((byte)xecListAddrInit);
					//Then the high word.
					this.SetAddress(213);
					this.Write((byte)xecHiPage);
					// Delay for at least 50ns (10ms is generous, timing is not critical)
					System.Threading.Thread.Sleep(10);
					// No SetAddress comes before this write, so the low page goes to the address
					// still active after the high page write.
					this.Write((byte)xecLoPage);
				}
				xecListData >>= 1;
			}
		}
	}
}
