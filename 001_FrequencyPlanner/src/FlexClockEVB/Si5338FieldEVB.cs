using MCUInterfaceExpanded;
using System;

namespace FlexClockEVB
{
	/// <summary>
	/// This class will control the FlexClock DK board components for field use.
	/// </summary>
	public class Si5338FieldEVB
	{
		/// <summary>
		/// Wiring for one supply: digipot chip address, R1 and R2 ports, a 1-based output pin, and
		/// the enable array passed by ref to every digipot call.
		/// </summary>
		private class SupplyProfile
		{
			public byte I2CAddress;
			public MCUOperations.DigipotPort portR1;
			public MCUOperations.DigipotPort portR2;
			public byte pinO;
			public bool[] selectedO;
		}

		#region digipot device addresses

		/// <summary>
		/// Address of the one digipot chip in use; GetProfile hands it out for VDD.
		/// </summary>
		private const byte DIGIPOT_I2C_ADDR_U6 = 0x2E;

		#endregion



		#region digipot values

		public const byte DIGIPOT_R1_VALUE = 0xC6;
		public const byte DIGIPOT_R2_VALUE_3V3 = 0xBD;
		public const byte DIGIPOT_R2_VALUE_NVM_BURN = 0xF5;

		#endregion

		/// <summary>
		/// Cached on/off state of the two U6 outputs, indexed by pin minus 1. It lives on the board
		/// object, not in a SupplyProfile, so it survives between calls.
		/// </summary>
		private bool[] _oEnabled_U6;

		private bool _connected;

		private string _sn;
		private F32xMCUCommunication _mcu;

		public Si5338FieldEVB()
		{
			_connected = false;
			_sn = Identifier.EVB_IDENTIFIER;
			_mcu = new F32xMCUCommunication();

			_oEnabled_U6 = new bool[2];

			for (int i = 0; i < _oEnabled_U6.Length; i++)
				_oEnabled_U6[i] = false;
		}

		/// <summary>
		/// this() runs first, so the pin array and default serial number exist before the supplied
		/// mcu replaces the default connection.
		/// </summary>
		public Si5338FieldEVB(F32xMCUCommunication mcu)
			: this()
		{
			_mcu = mcu;
		}

		/// <summary>
		/// Records the serial number and connected flag only; nothing is sent to the board here.
		/// </summary>
		public void Open(string evbSerialNumber, bool connect)
		{
			_connected = connect;
			_sn = evbSerialNumber;
		}



		/// <summary>
		/// Setters and pin calls return early while this is false; ReadDigipotR2Port and SetDigipot
		/// do not check it.
		/// </summary>
		public bool Connected
		{
			get { return _connected; }
			set { _connected = value; }
		}



		/// <summary>
		/// Turn the power supply VDD on or off
		/// </summary>
		/// <param name="supply"></param>
		/// <param name="isOn"></param>
		public void SetSupplyState(PowerSupply supply, bool isOn)
		{
			// Only updates the cached array, without checking Connected; the board sees it on the
			// next digipot call that passes the array.
			byte pin = 0;

			switch (supply)
			{
				case PowerSupply.VDD: pin = 1; break;
				default: return;
			}

			_oEnabled_U6[pin - 1] = isOn;
		}

		/// <summary>
		/// Set a power supply to a typical voltage level of VDD or VDD quick changes for burning NVM.
		/// </summary>
		/// <param name="supply">
		/// VDD
		/// </param>
		/// <param name="voltage">Must be either P3V3 or NVM_BURN</param>
		public void SetSupply(PowerSupply supply, VoltageType voltage)
		{
			if (!Connected)
				return;

			byte digipotValue = 0;

			// A VoltageType outside these two cases leaves 0, so R2 is written with 0.
			switch (voltage)
			{
				case VoltageType.P3V3: digipotValue = DIGIPOT_R2_VALUE_3V3; break;
				case VoltageType.NVM_BURN: digipotValue = DIGIPOT_R2_VALUE_NVM_BURN; break;
			}

			SetDigipot(supply, digipotValue);
		}

		/// <summary>
		/// Set a power supply at a level voltage by computing digipot setting. The value can
		/// not be less than 700 mV and no greater than 4V. Normally, only VDD supplies may be set in this way.
		/// </summary>
		/// <param name="supply">Must be VDD</param>
		/// <param name="voltageVolts">Desired suply voltage. The range is 0.7 V to 4.0 V</param>
		public void SetSupply(PowerSupply supply, double voltageVolts)
		{
			if (!Connected)
				return;

			byte digipotValue = 0;

			if (voltageVolts > 4.1)
				throw new ArgumentOutOfRangeException("voltage", "SetSupply: the voltage is too large. Must be 4.0V or less.");

			if (voltageVolts < 0.7)
				throw new ArgumentOutOfRangeException("voltage", "SetSupply: the voltage is too small. Must be greater than 0.7V.");

			// Example: 3.3 V gives ((3.3 / 0.803) - 1.045) * 57 / 0.9436 = 185.1, so R2 = 185.
			// Near 0.7 V the result is negative (0.7 V gives about -10.5) and is clamped to 0
			// before the byte cast. Math.Round rounds halves to even.
			double actual = (((voltageVolts / 0.803) - 1.045) * 57.0 / .9436);

			//if the sign is negative, it ends up really large positive number
			if (Math.Sign(actual) == -1)
				digipotValue = 0;
			else if (actual > 255.0)
				digipotValue = 255;
			else
				digipotValue = (byte)Math.Round((((voltageVolts / 0.803) - 1.045) * 57.0 / .9436));

			SetDigipot(supply, digipotValue);
		}

		/// <summary>
		/// Turns the specified supply (VDD) on or off.
		/// </summary>
		/// <param name="supply"></param>
		/// <param name="enable"></param>
		public void EnableSupply(PowerSupply supply, bool enable)
		{
			if (!Connected)
				return;

			SupplyProfile profile = GetProfile(supply);

			// pinO is 1-based, so pin 1 sets index 0. selectedO is the same array as the field, so
			// the cached state changes here and keeps the new value even if the write below fails.
			profile.selectedO[profile.pinO - 1] = enable;

			try
			{
				MCUOperations.DigipotWriteInstruction(_mcu, _sn, profile.I2CAddress, profile.portR1, ref profile.selectedO);
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException(ce.Status, "EnableSupply: Cannot complete the function. supply " + supply.ToString() + " pin " + profile.pinO.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
			}
		}

		/// <summary>
		/// Read back the digipot setting for R2. This is the valid fine tuning wiper to set the power supply voltage.
		/// </summary>
		/// <param name="supply"></param>
		/// <returns></returns>
		public byte ReadDigipotR2Port(PowerSupply supply)
		{
			SupplyProfile profile = GetProfile(supply);

			try
			{
				// The R2 port gets an instruction write immediately before the read, on the same
				// chip address and port.
				MCUOperations.DigipotWriteInstruction(_mcu, _sn, profile.I2CAddress, profile.portR2, ref profile.selectedO);
				return MCUOperations.DigipotRead(_mcu, _sn, profile.I2CAddress, profile.portR2, ref profile.selectedO);
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException(ce.Status, "ReadDigipotR2: Cannot read the supply " + supply.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
			}
		}

		/// <summary>
		/// Set a power supply with the raw digipot setting for R2. R2 is used for fine tuning the power supply.
		/// </summary>
		/// <param name="supply"></param>
		/// <param name="digipotR2Value"></param>
		public void SetDigipot(PowerSupply supply, byte digipotR2Value)
		{
			// R1 is always written with the fixed DIGIPOT_R1_VALUE before R2, so only R2 differs
			// between calls. If the R1 write fails, R2 is not attempted.
			SupplyProfile profile = GetProfile(supply);

			// Set digipot R1 for an expected value

			try
			{
				MCUOperations.DigipotWrite(_mcu, _sn, profile.I2CAddress, profile.portR1, DIGIPOT_R1_VALUE, ref profile.selectedO);
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException(ce.Status, "SetDigipot: Cannot set the supply " + supply.ToString() + " R1 value = " + DIGIPOT_R1_VALUE.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
			}

			// Set digipot R2 to fine tune

			try
			{
				MCUOperations.DigipotWrite(_mcu, _sn, profile.I2CAddress, profile.portR2, digipotR2Value, ref profile.selectedO);
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException(ce.Status, "SetDigipot: Cannot set the supply " + supply.ToString() + " R2 value = " + digipotR2Value.ToString() + "\r\n" + ce.Message + "\r\n" + ce.StackTrace);
			}
		}

		// returns the missing information to set the digipots for a power supply
		private SupplyProfile GetProfile(PowerSupply supply)
		{
			// Only VDD is mapped; any other value returns address 0, default ports and a null
			// selectedO.
			SupplyProfile profile = new SupplyProfile();

			switch (supply)
			{
				case PowerSupply.VDD:
					profile.I2CAddress = DIGIPOT_I2C_ADDR_U6;
					profile.portR2 = MCUOperations.DigipotPort.Port1;
					profile.portR1 = MCUOperations.DigipotPort.Port3;
					profile.pinO = 1;
					profile.selectedO = this._oEnabled_U6;
					break;
			}

			return profile;
		}

		/// <summary>
		/// Set a discrete pin to either logic level 0 or 1.
		/// </summary>
		/// <param name="name"></param>
		/// <param name="option">LOGIC_0 or LOGIC_1 to set the logic level. DISCONNECTED is not allowed.</param>
		public void PinSet(PinName name, PinOption option)
		{
			if (!Connected)
				return;

			// DISCONNECTED is only ever a read result, never a level to drive.
			if (option == PinOption.DISCONNECTED)
				throw new ArgumentOutOfRangeException("pin option", "PinSet: Cannot set a pin to PinOption.DISCONNECTED");

			PinDefinition pinDef = GetDefinition(name);

			try
			{
				if (option == PinOption.LOGIC_0)
					MCUOperations.ClearMCUBit(_mcu, _sn, pinDef._drvPort, pinDef._drvPin);
				else if (option == PinOption.LOGIC_1)
					MCUOperations.SetMCUBit(_mcu, _sn, pinDef._drvPort, pinDef._drvPin);
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException("PinSet: Cannot set the pin. " + ce.Message + "\r\n" + ce.StackTrace);
			}
		}

		public PinOption PinGet(PinName name)
		{
			if (!Connected)
				return PinOption.DISCONNECTED;

			PinDefinition pinDef = GetDefinition(name);

			try
			{
				// A value other than 0 or 1 throws ArgumentOutOfRangeException, which the
				// CommunicationException handler below does not catch.
				byte pinResult = MCUOperations.ReadPinOnPort(_mcu, _sn, pinDef._drvPort, pinDef._drvPin);

				if (pinResult == 0)
					return PinOption.LOGIC_0;
				else if (pinResult == 1)
					return PinOption.LOGIC_1;
				else
					throw new ArgumentOutOfRangeException("pin state", "PinGet: The state of the pin for the control of " + name.ToString() + " is not valid. It should be 0 or 1. returned value = " + pinResult.ToString());
				
			}
			catch (CommunicationException ce)
			{
				throw new CommunicationException(ce.Status, "PinGet: Cannot complete the operation. " + ce.Message + "\r\n" + ce.StackTrace);
			}

		}

		private class PinDefinition
		{
			public byte _drvPort;
			public byte _drvPin;

			public PinDefinition(byte drvPort, byte drvPin)
			{
				_drvPin = drvPin;
				_drvPort = drvPort;
			}
		}


		/// <summary>
		/// MCU port and bit for each pin. A value outside the enum throws.
		/// </summary>
		private PinDefinition GetDefinition(PinName name)
		{
			switch (name)
			{
				case PinName.TP17: return new PinDefinition(2, 0);
				case PinName.TP18: return new PinDefinition(2, 1);
				case PinName.TP19: return new PinDefinition(2, 2);
				case PinName.TP20: return new PinDefinition(2, 3);
				case PinName.FAIL_LED: return new PinDefinition(4, 1);
				case PinName.PASS_LED: return new PinDefinition(4, 3);
				default:
					throw new ArgumentOutOfRangeException("pin name", "invalid pin name = " + name.ToString());
			}
		}

		#region definitions

		/// <summary>
		/// Pin options:
		/// LOGIC_1 = 0 ON = 1,
		/// LOGIC_0 = 1 OFF = 0,
		/// DISCONNECTED = 2
		/// </summary>
		public enum PinOption
		{
			LOGIC_1,
			LOGIC_0,
			DISCONNECTED
		}


		public enum PowerSupply
		{
			VDD
		}

		public enum VoltageType
		{
			P3V3,
			NVM_BURN
		}

		public enum PinName
		{
			TP17,
			TP18,
			TP19,
			TP20,
			FAIL_LED,
			PASS_LED
		}

		#endregion
	}
}
