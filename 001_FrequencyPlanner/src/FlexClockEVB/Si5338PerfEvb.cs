/*
 * Sets and reads four pins on the board through MCU port and bit operations, where each pin has a
 * drive bit for its level and an enable bit that puts it into high impedance when set. Open only
 * records the serial number passed with every MCU call and the connected flag. While not
 * connected, PinSet does nothing and PinGet returns DISCONNECTED. Communication failures are
 * rethrown with the method name added to the message.
 */
using System;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
	public class Si5338PerfEvb
	{
		public enum Si5338Pin { CMOS, CMOSFB, SCL, SDA };
		public enum PinOption { ON, OFF, DISCONNECTED, HIGHZ };

		/// <summary>
		/// Pairs the port and bit that set the pin's level with the port and bit whose set state
		/// puts the pin into high impedance.
		/// </summary>
		private class PinDefinition
		{
			public byte _drvPort;
			public byte _drvPin;
			public byte _enbPort;
			public byte _enbPin;

			public PinDefinition(byte drvPort, byte drvPin, byte enbPort, byte enbPin)
			{
				_drvPin = drvPin;
				_drvPort = drvPort;
				_enbPin = enbPin;
				_enbPort = enbPort;
			}
		}

		private bool _connected;

		private string _sn;
		private F32xMCUCommunication _mcu;

		/// <summary>
		/// Starts disconnected, so every pin call is a no-op until Open or the Connected setter
		/// marks the board as connected.
		/// </summary>
		public Si5338PerfEvb()
		{
			_connected = false;
			_sn = Identifier.EVB_IDENTIFIER;
			_mcu = new F32xMCUCommunication();
		}

		public void Open(string evbSerialNumber, bool connect)
		{
			_connected = connect;
			_sn = evbSerialNumber;
		}

		public bool Connected
		{
			get { return _connected; }
			set { _connected = value; }
		}

		/// <param name="name">This can only be CMOS, CMOSFB, SCL, or SDA</param>
		/// <param name="option">Must be ON, OFF, DISCONNECTED, or HIGHZ</param>
		public void PinSet(Si5338Pin name, PinOption option)
		{
			if (!Connected)
				return;

			if (option == PinOption.DISCONNECTED)
				throw new ArgumentOutOfRangeException("pin option", "PinSet: Cannot set a pin to PinOption.DISCONNECTED");

			PinDefinition pinDef = GetDefinition(name);

			try
			{
				if (option == PinOption.HIGHZ)
				{
					// Only the enable bit is set; the drive bit keeps whatever level it had.
					SetMCUBit(pinDef._enbPort, pinDef._enbPin);
				}
				else
				{
					if (option == PinOption.OFF)
						ClearMCUBit(pinDef._drvPort, pinDef._drvPin);
					else if (option == PinOption.ON)
						SetMCUBit(pinDef._drvPort, pinDef._drvPin);

					// The level is written before the enable bit is cleared, so the pin leaves
					// high impedance already at the requested level.
					ClearMCUBit(pinDef._enbPort, pinDef._enbPin);
				}
			}
			catch (CommunicationException ce)
			{
				// Unlike PinGet, this rethrow builds the exception from the message alone and
				// carries no status.
				throw new CommunicationException("PinSet: Cannot set the pin. " + ce.Message + "\r\n" + ce.StackTrace);
			}
		}

		public PinOption PinGet(Si5338Pin name)
		{
			if (!Connected)
				return PinOption.DISCONNECTED;

			PinDefinition pinDef = GetDefinition(name);

			try
			{
				// The enable bit is read first; any nonzero value reports HIGHZ without reading
				// the drive bit, and only a 0 leads to reading the level.
				byte pinResult = ReadPinOnPort(pinDef._enbPort, pinDef._enbPin);

				if (pinResult == 0)
				{
					byte driverPinResult = ReadPinOnPort(pinDef._drvPort, pinDef._drvPin);

					if (driverPinResult == 0)
						return PinOption.OFF;
					else if (driverPinResult == 1)
						return PinOption.ON;
					else
						throw new ArgumentOutOfRangeException("DRV pin state", "PinGet: The state of the DRV pin for the control of " + name.ToString() + " is not valid. It should be 0 or 1. returned value = " + driverPinResult.ToString());
				}
				else
				{
					return PinOption.HIGHZ;
				}
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException(ce.Status, "PinGet: Cannot complete the operation. " + ce.Message + "\r\n" + ce.StackTrace);
			}

		}

		/// <summary>
		/// These helpers bind the shared MCU connection and serial number so pin code passes only
		/// port and bit.
		/// </summary>
		private byte ReadPinOnPort(byte mcuPort, byte mcuPin)
		{
			return MCUOperations.ReadPinOnPort(_mcu, _sn, mcuPort, mcuPin);
		}

		private void ClearMCUBit(byte portNumber, byte bitNumber)
		{
			MCUOperations.ClearMCUBit(_mcu, _sn, portNumber, bitNumber);
		}

		private void SetMCUBit(byte portNumber, byte bitNumber)
		{
			MCUOperations.SetMCUBit(_mcu, _sn, portNumber, bitNumber);
		}

		/// <summary>
		/// Unknown enum values, such as an out-of-range cast, throw rather than returning a default
		/// pin.
		/// </summary>
		private PinDefinition GetDefinition(Si5338Pin name)
		{
			switch (name)
			{
				case Si5338Pin.CMOS: return new PinDefinition(2, 0, 3, 6);
				case Si5338Pin.CMOSFB: return new PinDefinition(2, 1, 3, 7);
				case Si5338Pin.SCL: return new PinDefinition(2, 4, 1, 4);
				case Si5338Pin.SDA: return new PinDefinition(2, 5, 1, 6);
				default:
					throw new ArgumentOutOfRangeException("Si5338 pin name", "The only valid names are CMOS, CMOSFB, SCL, and SDA. Attempted = " + name.ToString());
			}
		}
	}
}
