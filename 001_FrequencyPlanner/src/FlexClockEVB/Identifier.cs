/*
 * Holds fixed settings for the evaluation-board software (I2C addresses, file dialog filters, file
 * format numbers, profile tags and embedded resource names) plus static helpers that query a board
 * attached over USB. Each query helper creates its own F32xMCUCommunication, opens it by serial
 * number, performs one exchange and closes it in a finally block, so the connection is released
 * even when the exchange throws. GetSerialNumberList returns the serial numbers these helpers
 * expect.
 */
using System;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
	public class Identifier
	{
		public const byte FLEX_CLOCK_DEFAULT_I2C_ADDRESS = 0x70;
		public const byte SI5351_DEFAULT_I2C_ADDRESS = 0x60;

		public const string GLOBAL_RELEASE = "6.5";
		public const string GLOBAL_TITLE = "ClockBuilder Desktop";
		public const string GLOBAL_TITLE_SI5351 = "Si5351 ClockBuilder Desktop";
		public const string GLOBAL_RELEASE_NUM = "6.5";

		/// <summary>
		/// Each filter is a description|pattern pair separated by pipes, which is the format .NET
		/// file dialogs expect in their Filter property.
		/// </summary>
		public const string XML_FILE_FILTER = "XML files (*.xml)|*.xml|Text files (*.txt)|*.txt|All files (*.*)|*.*";
		public const string REG_FILE_FILTER = "Text files (*.txt)|*.txt|Register Map files (*.nvm)|*.nvm|All files (*.*)|*.*";
		public const string NVM_FILE_FILTER = "Text files (*.txt)|*.txt|Register Map files (*.nvm)|*.nvm|All files (*.*)|*.*";

		public const byte NVM_FILE_VERSION = 2;
		public const byte CUSTOMER_FILE_VERSION = 3;
		public const byte C_CODE_FILE_VERSION = 2;
		public const byte C_CODE_FILE_VERSION_5351 = 1;

		public const string TAG_BEGIN_PROFILE = "#BEGIN_PROFILE";
		public const string TAG_END_PROFILE = "#END_PROFILE";
		public const string TAG_REGISTER_MAP = "#REGISTER_MAP";

		public const string SI5330_XML_FILE = "FlexClockEVB.Si5330plans.xml";
		public const string SI5334_XML_FILE = "FlexClockEVB.Si5334plans.xml";

		public static string EVB_IDENTIFIER = "USBXpress Device";
		public static readonly string GLOBAL_BUILD_DATE = "June 4, 2015";

		/// <summary>
		/// The input is lowercased first, so "LAB" also matches. Any string containing "lab" is
		/// accepted, the six listed strings are rejected, and anything else, including an empty
		/// string, is accepted. For example, "2.5.1" gives false and "3.0" gives true. A null
		/// argument throws at ToLower.
		/// </summary>
		public static bool IsValidFileVersion(string versionNumber)
		{
			versionNumber = versionNumber.ToLower();

			if(versionNumber.IndexOf("lab") > -1)
				return true;

			if(versionNumber.Equals("1.0") || versionNumber.Equals("1.1") || versionNumber.Equals("2.0") ||
				versionNumber.Equals("2.0.1") || versionNumber.Equals("2.5") || versionNumber.Equals("2.5.1"))
				return false;

			return true;
		}

		public static string[] GetSerialNumberList()
		{
			return F32xMCUCommunication.GetConnectedUSBXpressControllers(default(F32xMCUCommunication.ConnectedControllerStringOption));
		}

		public static string QueryMCUVersion(string sn)
		{
			string version = "";
			F32xMCUCommunication mcu = new F32xMCUCommunication();
			try
			{
				mcu.Open(sn);
				version = mcu.QueryMicrocodeVersion().ToString();
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
			return version;
		}

		public static EVBType QueryEVBType(string serialNumber)
		{
			byte[] response;
			F32xMCUCommunication mcu = new F32xMCUCommunication();
			try
			{
				mcu.Open(serialNumber);
				// Sends a single command byte and reads a 2-byte reply; only the second byte is
				// used.
				byte[] writeData = {0x81};
				response = mcu.DoUSBTransaction(writeData, 2, 0);
			}
			catch (CommunicationException ex)
			{
				throw ex;
			}
			finally
			{
				mcu.Close();
			}
			// Byte 1 of the reply is cast directly to EVBType, so a value with no matching member
			// still produces an EVBType.
			return (EVBType)response[1];
		}
	}
}
