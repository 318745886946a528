/*
 * Turns a register map and its descriptive '#' header lines into the text profile format that
 * FileReader parses. The constructor chosen sets the map that every method writes, and some
 * writers change registers in that map before listing it. The profile writers emit
 * '#BEGIN_PROFILE', a header, '#REGISTER_MAP', one 'address,valueh' line per register and
 * '#END_PROFILE'. The register lines come from WriteRegisterMapOnly or from an inline loop. The
 * first WriteCustomerFile overload also returns the same text as ASCII bytes.
 */
using System;
using System.IO;
using System.Text;
using System.Globalization;

namespace FlexClock
{
	/// <summary>
	/// Holds one register address with a new value, the value it replaces and a comment. The fields
	/// are set only in the constructor and are read through the Get methods or by subclasses.
	/// </summary>
	public class RegisterOverride
	{
		protected int _addr;
		protected int _data;
		protected int _olddata;
		protected string _comment;
		public RegisterOverride(int addr, int data, int olddata, string comment){
			_addr = addr;
			_data = data;
			_comment = comment;
			_olddata = olddata;
		}
		public int GetAddr(){return _addr;}
		public int GetData(){return _data;}
		public string GetComment(){return _comment;}
		public int GetOldData() { return _olddata; }
	}

	/// <summary>
	/// This class can be used to write the register map
	/// to a customer profile file.
	/// </summary>
	public class FileWriter
	{
        /// <summary>
        /// The map that every write method serializes. Several methods change registers in it
        /// before writing, so those changes are still in this map after the call.
        /// </summary>
        private MCUInterfaceExpanded.RegisterMap _map;
        /// <summary>
        /// Set only by the constructor that takes this device type.
        /// </summary>
        private Si5351.Si5351DUT _51dut;
		////////////////////////////////////////////////////
		// C'tors
		public FileWriter( FlexClk dut, bool readFromChip)
		{
			// Registers are refreshed from the hardware only when this is requested and the device
			// is connected. Otherwise whatever CurrentMap already holds is written.
			if (readFromChip && dut.Connected) { 
				dut.ReadAllRegisters();
			}
			_map = dut.CurrentMap;
		}

        public FileWriter(Si5351.Si5351DUT dut)
        {
            _map = dut.CurrentMap;
            _51dut = dut;
        }

        /// <summary>
        /// Writes a map that is passed in directly, with no device involved.
        /// </summary>
        public FileWriter(MCUInterfaceExpanded.RegisterMap map)
		{
			_map = map;
		}

        /// <summary>
        /// Builds the whole profile in a StringBuilder with CRLF line endings and returns it as
        /// ASCII bytes. When sendToTextFile is set, it also writes the same text to
        /// pathAndFileName. The plan supplies the input-frequency and plan lines that sit between
        /// the fixed header and '#REGISTER_MAP'.
        /// </summary>
        public byte[] WriteCustomerFile(string pathAndFileName, FrequencyPlanner.Si5350Blocks freqPlan, Si5351.Si535xDef chipType, bool sendToTextFile)
        {
            MemoryStream memstream = null;
            StreamWriter sw = null;
            StringBuilder sb = new StringBuilder();
            int addr, i;
            byte[] memstreamBytes = null;
            ASCIIEncoding asciiEncoding;
            string longDateFormat, shortTimeFormat;
            DateTime current;
            byte byteval;

            longDateFormat = "dddd, MMMM dd, yyyy";
            shortTimeFormat = "h:mm:ss tt";

            try
            {
                sb.Append("#Do not modify the contents of this file.\r\n");
                sb.Append("#BEGIN_PROFILE\r\n");
                current = System.DateTime.Now;
                // Formatted with invariant culture, so month names, day names and the AM/PM marker
                // do not depend on the machine's locale.
                sb.Append("#Date = " + current.ToString(longDateFormat, CultureInfo.InvariantCulture) + " " + current.ToString(shortTimeFormat, CultureInfo.InvariantCulture) + "\r\n");
                sb.Append("#Software version = 6.5 - " + FlexClockEVB.Identifier.GLOBAL_BUILD_DATE + "\r\n");
                sb.Append("#File version = 3\r\n");
                sb.Append("#Part number = " + chipType.partNumber + "\r\n");
                sb.Append(freqPlan.PrintMainInputFrequency(chipType));
                sb.Append(freqPlan.ToRegMapFileString());

                // For these four chip options only, the top bit of register 149 is cleared in _map
                // itself before the listing, so the change stays in the map after the call. For
                // example, 0xC3 & 0x7F = 0x43.
                if (chipType.opt == Si5351.ChipTypeOption.Si5351A_I2C_QFN ||
                    chipType.opt == Si5351.ChipTypeOption.Si5351A_I2C_QSOP ||
                    chipType.opt == Si5351.ChipTypeOption.Si5351B_I2C_QFN ||
                    chipType.opt == Si5351.ChipTypeOption.Si5351B_I2C_QSOP)
                {
                    byteval = _map.GetRegister(149);
                    _map.SetRegister(149, (byte)(byteval & 0x7F)); //SPREAD_SPECTRUM_EN will be turned on by the freq plan and then saved to a profile file... so turn it off here
                }
                sb.Append("#REGISTER_MAP\r\n");

                // Only addresses 0 to 232 are listed here, unlike the limit of 350 in
                // WriteRegisterMapOnly. Each line is the address right-aligned in three
                // characters, a comma, the value in uppercase hex padded to two digits, and 'h'.
                // For example, address 7 holding 0x0A becomes '  7,0Ah'.
                for (i = 0; i < _map.Count; i++)
                {
                    addr = _map.Address(i);
                    if (addr >= 0 && addr < 233)
                    {
                        sb.Append(addr.ToString().PadLeft(3, ' ') + "," + _map.GetRegister(addr).ToString("X").PadLeft(2, '0') + "h\r\n");
                    }
                }

                // No line break follows the end marker, so the text ends exactly at
                // '#END_PROFILE'.
                sb.Append("#END_PROFILE");
            }
            catch (Exception ex)
            {
                throw ex;
            }

            try
            {   // create the memory stream
                // 3500 is only the starting capacity; the stream grows if the text is longer.
                memstream = new MemoryStream(3500);
            }
            catch (Exception ex)
            {
                throw new ArgumentException("The memory stream could not be initialized. " + ex.Message + ex.StackTrace);
            }

            try
            {
                try
                {
                    asciiEncoding = new ASCIIEncoding();
                    // ASCIIEncoding turns any character outside ASCII, for example in a part
                    // number or plan string, into '?'.
                    memstreamBytes = asciiEncoding.GetBytes(sb.ToString());
                    memstream.Write(memstreamBytes, 0, memstreamBytes.Length);
                    memstream.Flush();
                }
                catch (Exception ex)
                {
                    throw ex;
                }
                finally
                {
                    // Closing the MemoryStream here does not stop the ToArray call at the end,
                    // which still returns the written bytes after Close.
                    if (memstream != null) memstream.Close();
                }
            }
            finally { }

            //create the initial text file for normal register file
            if (sendToTextFile)
            {
                try
                {
                    try
                    {
                        // The same string is written to disk. StreamWriter defaults to UTF-8,
                        // which gives the same bytes as the returned array for text that is all
                        // ASCII.
                        sw = new StreamWriter(pathAndFileName);
                        sw.Write(sb.ToString());
                        sw.Flush();
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    finally
                    {
                        if (sw != null)
                            sw.Close();
                    }
                }
                finally { }
            }

            return memstream.ToArray();
        }

        /// <summary>
        /// Writes a full profile straight to disk in this order: the fixed header lines, the plan's
        /// '#'-prefixed text and chip-specific driver and adjustment sections. Optional
        /// spread-spectrum sections follow, then the register list from WriteRegisterMapOnly. The
        /// '#Chip = ' line is what FileReader.GetHeaderChipType reads back.
        /// </summary>
        public void WriteCustomerFile(ChipTypeOption chipType, string pathAndFileName, double coreVDD_volts, 
			FrequencyPlanner.FreqPlanComponents plan, FrequencyPlanner.OutputDriverComponents[] driverConfig, 
			FrequencyPlanner.FreqPhaseAdjust[] incDecConfig, FrequencyPlanner.SSComponents[] sscConfig, 
			FlexClkHelper.SSC_CenterSpreadRevB centerInfo)
		{
			StreamWriter sw=null;
			string longDateFormat, shortTimeFormat;

			longDateFormat = "dddd, MMMM dd, yyyy";
			shortTimeFormat = "h:mm:ss tt";
		
			try
			{
				// The file is created or overwritten (append false) before anything else. An open
				// failure is rethrown as an ArgumentException that carries the original message
				// and stack trace.
				sw = new StreamWriter(pathAndFileName,false);
			}
			catch (Exception exc)
			{
				throw new ArgumentException("The file could not be initialized. " + exc.Message + exc.StackTrace);
			}

			// Register 241 gets a fixed value in _map, but WriteRegisterMapOnly leaves address 241
			// out of the listing. The value therefore stays in the map without appearing in this
			// file.
			_map.SetRegister(241, (byte)0x65);

			try
			{
				sw.WriteLine("#Do not send this file to BradeFen. Use custom part menu option instead."); //So that customers know: this was NOT generated with ClockBuilder
				sw.WriteLine("#This file is not valid for NVM generation.");
				sw.WriteLine("#Do not modify the contents of this file.");
				sw.WriteLine("#BEGIN_PROFILE");
				DateTime current = System.DateTime.Now;
				sw.WriteLine("#Date = " + current.ToString(longDateFormat,  CultureInfo.InvariantCulture) + " " + current.ToString(shortTimeFormat, CultureInfo.InvariantCulture));
				sw.WriteLine("#Profile = 1");
                sw.WriteLine("#Software version = 6.5 - " + FlexClockEVB.Identifier.GLOBAL_BUILD_DATE);
                sw.WriteLine("#File version = 3");
                sw.WriteLine("#Chip = " + chipType.ToString());

				sw.Write(plan.ToRegMapFileString("#"));
                if (centerInfo.enabled) { sw.Write(centerInfo.ToRegMapString("#")); } //write this after the freq plan string so that we can capture the ending input frequency!

                // A chip option not handled by any of these branches gets no driver or adjustment
                // sections, and driverConfig and incDecConfig are then not read at all.
                if (chipType == ChipTypeOption.Si5338)
				{
					for(byte outputIdx=0; outputIdx<driverConfig.Length; outputIdx++) {
						sw.Write("#Driver " + outputIdx.ToString() + "\r\n" + driverConfig[outputIdx].ToRegMapFileString("#"));
					}

					for(byte idx=0; idx<incDecConfig.Length; idx++) {
						sw.Write("#Frequency and phase adjust " + idx.ToString() + "\r\n" +  incDecConfig[idx].ToRegMapFileString("#"));
					}
				}
                else if (chipType == ChipTypeOption.Si5356 || chipType == ChipTypeOption.Si5356B)
                {
                    for (byte outputIdx = 0; outputIdx < driverConfig.Length; outputIdx++)
                    {
                        sw.Write("#Driver " + outputIdx.ToString() + "\r\n" + driverConfig[outputIdx].ToRegMapFileStringSi5356(outputIdx,"#"));
                    }

                    for (byte idx = 0; idx < incDecConfig.Length; idx++)
                    {
                        // Phase offsets are written with three decimals and invariant culture, so
                        // 1.5 becomes '1.500'.
                        sw.Write("#Initial phase offset " + idx.ToString() + " (ns) = " + incDecConfig[idx].initialPhaseOffset_ns.ToString("f3",CultureInfo.InvariantCulture) + "\r\n");
                    }
                }
                else if (chipType == ChipTypeOption.Si5335)
                {
                    for (byte outputIdx = 0; outputIdx < driverConfig.Length; outputIdx++)
                    {
                        sw.Write("#Driver " + outputIdx.ToString() + "\r\n" + driverConfig[outputIdx].ToRegMapFileString("#"));
                    }
                }

				// A null sscConfig just leaves out the spread-spectrum sections. Otherwise each
				// entry gets a numbered heading followed by its own '#' text.
				if (sscConfig!=null)
				{
					for(byte outputIdx=0; outputIdx<sscConfig.Length; outputIdx++) {
						sw.Write("#Spread spectrum " + outputIdx.ToString() + "\r\n" + sscConfig[outputIdx].ToRegMapFileString("#"));
					}
				}

				sw.WriteLine("#REGISTER_MAP");
				// Uses the non-NVM listing, so every address up to 350 is written except 241 and
				// 246.
				this.WriteRegisterMapOnly(sw);
				sw.WriteLine("#END_PROFILE");
			}
			catch (Exception exc)
			{
				throw exc;
			}
			finally
			{
				if (sw != null)
					sw.Close();
			}
		}

        /// <summary>
        /// Prepares _map for NVM programming and then writes an NVM profile file. The register
        /// edits below are made before any header text is written, and they stay in _map
        /// afterwards.
        /// </summary>
        public void WriteCustomerNVMFile(ChipTypeOption chipType, string pathAndFileName, double coreVDD_volts,
            FrequencyPlanner.FreqPlanComponents plan, FrequencyPlanner.OutputDriverComponents[] driverConfig,
            FrequencyPlanner.FreqPhaseAdjust[] incDecConfig, FrequencyPlanner.SSComponents[] sscConfig,
            byte i2cAddress, bool forFactory)
        {
            StreamWriter sw = null;

            try
            {
                sw = new StreamWriter(pathAndFileName, false);
            }
            catch (Exception exc)
            {
                throw new ArgumentException("The file could not be initialized. " + exc.Message + exc.StackTrace);
            }

            //set the i2c address
            byte i2cByte;
            i2cByte = _map.GetRegister(27);
            // Keeps bit 7 of register 27 and ORs the new address into the low bits. For example, a
            // current value of 0x85 with address 0x70 gives 0x80 | 0x70 = 0xF0.
            _map.SetRegister(27, (byte)((i2cByte & 0x80) | i2cAddress));

            //write the bit for device ready for this specific node
            _map.SetRegister(241, (byte)0x65);

            byte daByte;
            if (plan.isPLLPoweredOn) {
                daByte = _map.GetRegister(49);
                _map.SetRegister(49, (byte)(daByte | 0x80)); //device ready = 0xFF: set the DA to inhibit the rest of the registers that get re-written after this
            }

            // Fixed values go into registers 14 and 15, or into 14 to 17, depending on the chip
            // option. Other chip options leave these registers unchanged.
            if (chipType == ChipTypeOption.Si5338)
            {
                _map.SetRegister(14, 0xF1); //"Q1"
                _map.SetRegister(15, 0x65); //"e"
            }
            else if (chipType == ChipTypeOption.Si5356 || chipType == ChipTypeOption.Si5356B)
            {
                _map.SetRegister(14, 0xEA); //"ca"
                _map.SetRegister(15, 0x78); //"x"
                _map.SetRegister(16, 0xF1); //"Q1"
                _map.SetRegister(17, 0x65); //"e"
            }

            byte bw_val;
            bw_val = _map.GetRegister(41);
            _map.SetRegister(41, (byte)(bw_val | 0x80)); //need this bit on so that user quiet mode can be turned off when done programming from the chip's VCO idle mode


            try
            {
                sw.WriteLine("#Do not modify the contents of this file.");
                if (forFactory)
                    sw.WriteLine("#This file is for Factory NVM programming.");
                else
                    sw.WriteLine("#This file is for Field NVM programming.");
                sw.WriteLine("#BEGIN_PROFILE");
                DateTime current = System.DateTime.Now;
                // Unlike the other writers, this line uses the current culture's short date and
                // long time formats, so its text varies with the machine's locale.
                sw.WriteLine("#Date = " + current.ToShortDateString() + " " + current.ToLongTimeString());
                sw.WriteLine("#Profile = 1");
                sw.WriteLine("#Software version = 6.5");
                sw.WriteLine("#File version = NVM 2"); //note: "NVM" at beginning of string is used when parsing header for an NVM file
                sw.WriteLine("#Chip = " + chipType.ToString());

                sw.Write(plan.ToRegMapFileString("#"));

                if (chipType == ChipTypeOption.Si5338)
                {
                    for (byte outputIdx = 0; outputIdx < driverConfig.Length; outputIdx++)
                    {
                        sw.Write("#Driver " + outputIdx.ToString() + "\r\n" + driverConfig[outputIdx].ToRegMapFileString("#"));
                    }

                    for (byte idx = 0; idx < incDecConfig.Length; idx++)
                    {
                        sw.Write("#Frequency and phase adjust " + idx.ToString() + "\r\n" + incDecConfig[idx].ToRegMapFileString("#"));
                    }
                }
                else if (chipType == ChipTypeOption.Si5356 || chipType == ChipTypeOption.Si5356B)
                {
                    for (byte outputIdx = 0; outputIdx < driverConfig.Length; outputIdx++)
                    {
                        sw.Write("#Driver " + outputIdx.ToString() + "\r\n" + driverConfig[outputIdx].ToRegMapFileStringSi5356(outputIdx, "#"));
                    }

                    for (byte idx = 0; idx < incDecConfig.Length; idx++)
                    {
                        // No culture is passed, so the decimal separator follows the current
                        // culture, unlike the invariant format used in WriteCustomerFile.
                        sw.Write("#Initial phase offset " + idx.ToString() + " (ns) = " + incDecConfig[idx].initialPhaseOffset_ns.ToString("f3") + "\r\n");
                    }
                }

                // Every spread-spectrum entry is written whatever the chip option.
                for (byte outputIdx = 0; outputIdx < sscConfig.Length; outputIdx++)
                {
                    sw.Write("#Spread spectrum " + outputIdx.ToString() + "\r\n" + sscConfig[outputIdx].ToRegMapFileString("#"));
                }

                sw.WriteLine("#REGISTER_MAP");
                // forNVM true limits the listing to addresses 0 to 145, still skipping 241 and
                // 246, so edits made above to registers outside that range do not reach the file.
                WriteRegisterMapOnly(_map, sw,true);
                sw.WriteLine("#END_PROFILE");
            }
            catch (Exception exc)
            {
                throw exc;
            }
            finally
            {
                if (sw != null)
                    sw.Close();
            }
        }

		/// <summary>
		/// Write the current register map to an EZProfiler file.
		/// </summary>
		public void WriteCustomerFile( string pathAndFileName)
		{
			// Writes only a date line followed by the register list, with no '#BEGIN_PROFILE',
			// '#REGISTER_MAP' or '#END_PROFILE' markers. FileReader's NVM profile parsers look for
			// those markers, so they find no register section in this file.
			StreamWriter sw=null;
			string longDateFormat, shortTimeFormat;
			
			longDateFormat = "dddd, MMMM dd, yyyy";
			shortTimeFormat = "h:mm:ss tt";

			try
			{
				sw = new StreamWriter(pathAndFileName,false);
			}
			catch (Exception exc)
			{
				throw new ArgumentException("The file could not be initialized. " + exc.Message + exc.StackTrace);
			}

			try
			{
				DateTime current = System.DateTime.Now;
				sw.WriteLine("#Date = " + current.ToString(longDateFormat,  CultureInfo.InvariantCulture) + " " + current.ToString(shortTimeFormat, CultureInfo.InvariantCulture));
				WriteRegisterMapOnly(sw);
			}
			catch (Exception exc)
			{	
				throw exc;
			}
			finally
			{
				if (sw != null)
					sw.Close();
			}
		}
		
		/// <summary>
		/// Instance shortcut that lists _map with the non-NVM limits.
		/// </summary>
		public void WriteRegisterMapOnly(StreamWriter sw)
		{
            WriteRegisterMapOnly(_map, sw, false);
        }

        /// <summary>
        /// Writes one line per map entry in the map's own index order. Addresses above 350 and the
        /// two addresses 241 and 246 are skipped, and forNVM further limits the output to addresses
        /// 145 and below. The writer is flushed but not closed, so the caller still owns it.
        /// </summary>
        public static void WriteRegisterMapOnly(MCUInterfaceExpanded.RegisterMap map, StreamWriter sw, bool forNVM)
        {
            if (sw == null)
            {
                throw new ArgumentNullException("stream writer", "The stream writer object is null for the WriteRegisterMapOnly method.");
            }

            for (int i = 0; i < map.Count; i++)
            {
                int addr = map.Address(i);
                if (addr <= 350 && addr != 241 && addr != 246)
                {
                    if (!forNVM || addr <= 145)
                    {
                        // For example, address 27 holding 0xF0 is written as ' 27,F0h'. WriteLine
                        // ends the line with the platform newline rather than an explicit CRLF.
                        sw.WriteLine(addr.ToString().PadLeft(3, ' ') + "," + map.GetRegister(addr).ToString("X").PadLeft(2, '0') + "h");
                    }
                }
            }
            sw.Flush();
        }
	}
}
