/*
 * Performs single operations on a USB microcontroller board: I2C writes and reads to digital
 * potentiometers and other slave devices, setting, clearing and reading port pins, reading an
 * analog voltage, and drive-state commands. Each device method receives the caller's
 * F32xMCUCommunication and serial number, then opens the connection, performs one transaction and
 * closes it in a finally block. The connection is therefore closed again after every call, and
 * callers do not open it themselves. SetBit and ClearBit are byte helpers that never touch the
 * device.
 */
using System;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
	public class MCUOperations
	{
		///////////////////////////////////////////////////////////////////
		//Functions for DigiPot operatoins //Common to both
		///////////////////////////////////////////////////////////////////

		public	enum DigipotPort 
		{
			Port1 = 0,
			Port2 = 1,
			Port3 = 2,
			Port4 = 3
		};

		/// <summary>
		/// The first byte of each digipot payload, which selects read, write-instruction or write.
		/// </summary>
		private const byte DIGIPOT_READ = 0;
		private const byte DIGIPOT_WRITE_INSTR = 1;
		private const byte DIGIPOT_WRITE = 2;

		/// <summary>
		/// Opcodes sent as the first byte of a raw DoUSBTransaction rather than over I2C.
		/// </summary>
		private const byte MCU_SET_DRIVE_STATE = 0x45;
		private const byte MCU_CLEAR_DRIVE_STATE = 0x46;
		private const byte MCU_QUERY_DRIVE_STATE = 0x47;
			
		public static void Digipot5254Write(F32xMCUCommunication mcu, string sn, byte I2CAddress, DigipotPort port, byte portData)
		{
			byte command = 0;
			// The 5254 variants place the port index (0–3) directly in the low bits of the command
			// byte. The Digipot* variants shift it into bits 5–6 instead.
			command += (byte)port;
			byte[] writeData = {DIGIPOT_WRITE, command, portData};
			
			try
			{
				mcu.Open(sn);
				mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		public static void Digipot5254WriteInstruction(F32xMCUCommunication mcu, string sn, byte I2CAddress, DigipotPort port)
		{
			byte command = 0;
			command += (byte)port;
			byte[] writeData = {DIGIPOT_WRITE_INSTR, command};
		
			try
			{
				mcu.Open(sn);
				mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		public static byte Digipot5254Read(F32xMCUCommunication mcu, string sn, byte I2CAddress, DigipotPort port)
		{
			byte command = 0;
			command += (byte)port;
			
			byte[] writeData = {DIGIPOT_READ, command};
			byte[] returnData;
			byte retVal = 0;
			
			try
			{
				mcu.Open(sn);
				returnData = mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
				// The result is the second byte of the reply. If the exchange throws, the method
				// does not return a value.
				retVal = returnData[1];
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
			return retVal;
		}

		//Common to both
		public static void DigipotWrite(F32xMCUCommunication mcu, string sn, byte I2CAddress, DigipotPort port, byte portData, ref bool[] oEnabled)
		{
			byte command = 0;
			// A null oEnabled leaves both flag bits clear. A non-null array needs at least two
			// elements, or the index throws.
			if(oEnabled != null)
			{
				if(oEnabled[0])
					command |= 0x04;	//Set useMCUPins3and4
				
				if(oEnabled[1])
					command |= 0x02;	//Set enableOutputs
			}
						
			// The port goes into bits 5–6. For example, Port3 (value 2) with both flags set gives
			// 2<<5 = 0x40, then 0x40 | 0x04 | 0x02 = 0x46.
			command |= (byte)((byte)port << 5);
						
			byte[] writeData = {DIGIPOT_WRITE, command, portData};
			
			try
			{
				mcu.Open(sn);
				mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		//Common to both
		public static void DigipotWriteInstruction(F32xMCUCommunication mcu, string sn, byte I2CAddress, DigipotPort port, ref bool[] oEnabled)
		{
			byte command = 0;
			if(oEnabled != null)
			{
				if(oEnabled[0])
					command |= 0x04;	//Set useMCUPins3and4
				
				if(oEnabled[1])
					command |= 0x02;	//Set enableOutputs
			}
			
			command |= (byte)((byte)port << 5);
			
			byte[] writeData = {DIGIPOT_WRITE_INSTR, command};
		
			try
			{
				mcu.Open(sn);
				mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		//Common to both
		public static byte DigipotRead(F32xMCUCommunication mcu, string sn, byte I2CAddress, DigipotPort port, ref bool[] oEnabled)
		{
			byte command = 0;
			if(oEnabled != null)
			{
				if(oEnabled[0])
					command |= 0x04;	//Set useMCUPins3and4
				
				if(oEnabled[1])
					command |= 0x02;	//Set enableOutputs
			}
						
			command |= (byte)((byte)port << 5);
						
			byte[] writeData = {DIGIPOT_READ, command};
			byte[] returnData;
			
			try
			{
				mcu.Open(sn);
				returnData = mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
				return returnData[1];
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}
		
		//Common to both
		public static byte ReadPinOnPort(F32xMCUCommunication mcu, string sn, byte mcuPort, byte mcuPin)
		{
			// The mask has only bit mcuPin set. After masking and shifting, the result is 0 or 1.
			// For example, pin 3 with response[1] = 0x2C gives 0x2C & 0x08 = 0x08, then >>3 = 1.
			byte mask = (byte)Math.Pow(2,mcuPin);
			try
			{
				mcu.Open(sn);
				byte[] response = mcu.QueryDigitalIOPort((F32xMCUCommunication.PortNumberType)mcuPort);
				byte data = (byte)((response[1] & mask)>>mcuPin);
				return data;
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}
		
		public static void ClearMCUBit(F32xMCUCommunication mcu, string sn, byte portNumber, byte bitNumber)
		{
			byte mask = (byte)Math.Pow(2,bitNumber);
			try
			{
				mcu.Open(sn);
				// The port number selects which of the five argument positions receives the mask,
				// and the other ports get 0. A port number above 4 matches no case, so the
				// connection is opened and closed without sending anything.
				switch(portNumber)
				{
					case 0: mcu.ClearDigitalBits(mask, 0, 0, 0, 0);
						break;
					case 1: mcu.ClearDigitalBits(0, mask, 0, 0, 0);
						break;
					case 2: mcu.ClearDigitalBits(0, 0, mask, 0, 0);
						break;
					case 3: mcu.ClearDigitalBits(0, 0, 0, mask, 0);
						break;
					case 4: mcu.ClearDigitalBits(0, 0, 0, 0, mask);
						break;
				}
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		public static void SetMCUBit(F32xMCUCommunication mcu, string sn, byte portNumber, byte bitNumber)
		{
			byte mask = (byte)Math.Pow(2,bitNumber);
			try
			{
				mcu.Open(sn);
				// Uses the same port-to-argument mapping as ClearMCUBit. A port number outside 0–4
				// sends nothing.
				switch(portNumber)
				{
					case 0: mcu.SetDigitalBits(mask, 0, 0, 0, 0);
						break;
					case 1: mcu.SetDigitalBits(0, mask, 0, 0, 0);
						break;
					case 2: mcu.SetDigitalBits(0, 0, mask, 0, 0);
						break;
					case 3: mcu.SetDigitalBits(0, 0, 0, mask, 0);
						break;
					case 4: mcu.SetDigitalBits(0, 0, 0, 0, mask);
						break;
				}
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		public static void DoAWrite(F32xMCUCommunication mcu, string sn, byte I2CAddress, byte command, byte data)
		{
			try
			{
				mcu.Open(sn);
				// The payload is the command byte followed by the data byte, sent to the slave at
				// I2CAddress.
				byte[] writeData = {command, data};
				mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}
			
		public static byte DoARead(F32xMCUCommunication mcu, string sn, byte I2CAddress, byte command)
		{
			byte[] writeData, readData;
			try
			{
				mcu.Open(sn);
				byte[] wData = {command, 0xff};
				writeData = wData;
				readData = mcu.CommunicateWithSlaveDevice(I2CAddress, ref writeData, 2, 0);
				// Sends the command with 0xff in the second position and returns byte 1 of the
				// reply.
				return readData[1];
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}
				
		/// <summary>
		/// For example, SetBit(3, 0x01) gives 0x01 | 0x08 = 0x09.
		/// </summary>
		public static byte SetBit(byte bitNumber, byte data)
		{
			byte mask = (byte)Math.Pow(2,bitNumber);
			byte returnData = (byte)(data | mask);
			return returnData;
		}
				
		/// <summary>
		/// For example, ClearBit(0, 0x09) gives 0x09 &amp; ~0x01 = 0x08.
		/// </summary>
		public static byte ClearBit(byte bitNumber, byte data)
		{
			byte mask = (byte)Math.Pow(2,bitNumber);
			byte returnData = (byte)(data & ~mask);
			return returnData;
		}

		public static int ReadVoltage(F32xMCUCommunication mcu, string sn)
		{
			try
			{
				mcu.Open(sn);
				byte[] voltage = mcu.QueryAnalogVoltage();
				int highByte = (int)voltage[1];
				int lowByte = (int)voltage[2];
				// Bytes 1 (high) and 2 (low) of the reply are combined big-endian. For example,
				// 0x03 and 0xE8 give 0x0300 + 0xE8 = 1000.
				int retVal = (highByte << 8) + lowByte;
				return retVal;
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}

		public static void SetDriveState(F32xMCUCommunication mcu, string sn, byte portNumber, byte portPin)
		{
			byte mask = (byte)Math.Pow(2,portPin);
			// The three-byte command is the opcode, the port number and a one-bit pin mask; one
			// reply byte is requested. ClearDriveState builds the same layout with its own opcode.
			byte[] writeData = {MCU_SET_DRIVE_STATE, portNumber, mask};
			try
			{
				mcu.Open(sn);
				mcu.DoUSBTransaction(writeData, 1, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}

		}

		public static void ClearDriveState(F32xMCUCommunication mcu, string sn, byte portNumber, byte portPin)
		{
			byte mask = (byte)Math.Pow(2,portPin);
			byte[] writeData = {MCU_CLEAR_DRIVE_STATE, portNumber, mask};
			try
			{
				mcu.Open(sn);
				mcu.DoUSBTransaction(writeData, 1, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}

		}

		public static byte QueryDriveState(F32xMCUCommunication mcu, string sn, byte portNumber)
		{
			// Only the opcode and the port number are sent. The second byte of the 2-byte reply is
			// returned unchanged.
			byte[] writeData = {MCU_QUERY_DRIVE_STATE, portNumber}, response;
			try
			{
				mcu.Open(sn);
				response = mcu.DoUSBTransaction(writeData, 2, 0);
				return response[1];
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
		}
	}
}
