/*
 * Reads register-map text files back into RegisterMap objects and pulls single values out of their
 * '#' header lines. A profile is a block of lines marked by #BEGIN_PROFILE, #REGISTER_MAP and
 * #END_PROFILE. The NVM parser copies the lines between #REGISTER_MAP and #END_PROFILE into a
 * temporary file and hands that file's stream to the RegisterMap constructor. Each method that
 * takes a path opens a StreamReader and calls the overload that takes a reader. Because of that,
 * one open reader can be passed again and again to walk through several profiles in the same file.
 * Header lists from ParseNVMProfileHeader feed the Get lookups, which find a key and parse the
 * text after '='.
 */
using System;
using System.IO;
using System.Collections;
using System.Globalization;

using FlexClockEVB;
using FrequencyPlanner;

namespace FlexClock
{
	/// <summary>
	/// This is in an invidual class so it can be accessed by
	/// multiple client objects. Client objects include the
	/// profiler form and the manufacturing preview form.
	/// </summary>
	public class FileReader
	{
		#region Private member variables
		/// <summary>temporary file name used to store customer profile forIC</summary>
		private string temp_reg_map_file=string.Empty;
		#endregion

		#region Public Methods
        /// <summary>
        /// Opens the file, calls the StreamReader overload with the non-strict flag and closes the
        /// reader once the map is built.
        /// </summary>
        public MCUInterfaceExpanded.RegisterMap ParseCustomerFile(string fileName)
        {
            StreamReader sr = new StreamReader(fileName);
            MCUInterfaceExpanded.RegisterMap map = ParseCustomerFile(sr);
            sr.Close();
            return map;
        }

        /// <summary>
        /// Same as ParseCustomerFile(string), except that the map is built with the constructor's
        /// second argument set to true.
        /// </summary>
        public MCUInterfaceExpanded.RegisterMap ParseCustomerFileStrict(string fileName)
        {
            StreamReader sr=new StreamReader(fileName);
            MCUInterfaceExpanded.RegisterMap map = ParseCustomerFileStrict(sr);
            sr.Close();
            return map;
        }

        #region new core methods taking sr as input
        /// <summary>
        /// The RegisterMap reads from the reader's underlying stream, not through the reader. Any
        /// text this StreamReader has already buffered is therefore not seen by the parser, so pass
        /// a reader that has not been read from yet.
        /// </summary>
        public MCUInterfaceExpanded.RegisterMap ParseCustomerFile(StreamReader sr)
        {
            return new MCUInterfaceExpanded.RegisterMap(sr.BaseStream, false);
        }

        /// <summary>
        /// Strict counterpart of the overload above; the only difference is the true flag passed to
        /// the RegisterMap constructor.
        /// </summary>
        public MCUInterfaceExpanded.RegisterMap ParseCustomerFileStrict(StreamReader sr)
        {
            return new MCUInterfaceExpanded.RegisterMap(sr.BaseStream, true);
        }
        #endregion

        /// <summary>
        /// Opens the file and parses the register map of its first profile; the finally block
        /// closes the reader whether parsing succeeds or throws.
        /// </summary>
        public MCUInterfaceExpanded.RegisterMap ParseNVMProfileFile(string fileName)
        {
            StreamReader sr=null;

            try
            {
                sr = new StreamReader(fileName);
                MCUInterfaceExpanded.RegisterMap rMap = ParseNVMProfileFile(sr);
                return rMap;
            }
            catch (Exception exc)
            {
                throw exc;
            }
            finally
            {
                if (sr != null) sr.Close();
            }
        }

        /// <summary>
        /// Reads lines until #END_PROFILE or the end of input, which leaves the reader just after
        /// the first profile's end marker. This is what lets ParseMultipleNVMProfileFiles call it
        /// again on the same reader to get the next profile.
        /// </summary>
        public MCUInterfaceExpanded.RegisterMap ParseNVMProfileFile(StreamReader nvmProfileReader)
        {
            if (nvmProfileReader == null)
            {
                throw new ArgumentOutOfRangeException("NVM profile file reader", "The file reader is null. Check the file name.");
            }

            String lineRead;
            bool found_profile = false;
            StreamWriter tempRegMapWriter = null;
            StreamReader tempRegMapReader = null;

            // Path.GetTempFileName creates an empty file on disk, so there is always a file to
            // reopen at the end. If no #REGISTER_MAP line is seen, the map is built from that
            // empty stream.
            temp_reg_map_file = Path.GetTempFileName();
            FileInfo attr = new FileInfo(temp_reg_map_file);
            // The file is only scratch space for this call; the finally block deletes it whether
            // parsing succeeds or fails.
            attr.Attributes = FileAttributes.Temporary;
            string filename = temp_reg_map_file;

            try
            {
                while (true)
                {
                    lineRead = nvmProfileReader.ReadLine();

                    if (lineRead == null)
                        break;

                    // The marker line itself is not copied; only the lines after it reach the temp
                    // file.
                    if (lineRead.IndexOf("#REGISTER_MAP") > -1)
                    {
                        found_profile = true;
                        tempRegMapWriter = new StreamWriter(filename,false);
                    }
                    else if (lineRead.IndexOf("#END_PROFILE") > -1)
                    {
                        // An #END_PROFILE with no #REGISTER_MAP before it ends the scan with
                        // nothing copied. In both branches the loop stops here, so the next
                        // profile in the reader is left unread.
                        if (tempRegMapWriter == null)
                            break;
                        tempRegMapWriter.Close();
                        break;
                    }
                    else
                    {
                        // Lines before #REGISTER_MAP, such as the header and #BEGIN_PROFILE, are
                        // skipped because found_profile is still false. A register line after the
                        // marker, such as '  7,0Ah', is copied unchanged.
                        if (found_profile)
                        {
                            tempRegMapWriter.WriteLine(lineRead);
                        }
                    }
                }

                //parse the data loaded into temp reg map file
                tempRegMapReader = new StreamReader(filename);

                // The temp file is parsed with the true flag, the same one ParseCustomerFileStrict
                // uses.
                MCUInterfaceExpanded.RegisterMap map = new MCUInterfaceExpanded.RegisterMap(tempRegMapReader.BaseStream, true);
                return map;
            }
            catch (Exception exc)
            {
                throw exc;
            }
            finally
            {
                // Both handles are closed before the temp file is deleted, so the delete does not
                // run against an open file. The writer is also closed here for input that ends
                // without #END_PROFILE.
                if (tempRegMapReader != null)
                    tempRegMapReader.Close();
                if (tempRegMapWriter != null)
                    tempRegMapWriter.Close();
                if (System.IO.File.Exists(filename))
                    System.IO.File.Delete(filename);
            }
        }

        /// <summary>
        /// Reads up to three NVM profiles found in a file that is a combination of multiple NVM profiles.
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public MCUInterfaceExpanded.RegisterMap[] ParseMultipleNVMProfileFiles(string fileName)
        {
            StreamReader sr = null;
            // There are always three slots. A file with fewer profiles gets empty maps in the
            // remaining slots, and profiles past the third are not read.
            MCUInterfaceExpanded.RegisterMap[] maps = new MCUInterfaceExpanded.RegisterMap[3];
            int num;

            try
            {
                sr = new StreamReader(fileName);

                for (int i = 0; i < maps.Length; i++)
                {
                    // Peek returns -1 at the end of input. Once the profiles run out, each
                    // remaining slot gets an empty RegisterMap instead of another parse.
                    num = sr.Peek();
                    if (num == -1)
                    {
                        maps[i] = new MCUInterfaceExpanded.RegisterMap(); //EOF so just return an empty register map
                    }
                    else
                    {
                        // Each call consumes one profile up to its #END_PROFILE line, which moves
                        // the shared reader to the next profile. For example, a file with two
                        // profiles fills slots 0 and 1 this way, and slot 2 takes the Peek branch.
                        MCUInterfaceExpanded.RegisterMap tempMap = ParseNVMProfileFile(sr);
                        if (tempMap == null)
                        {
                            maps[i] = new MCUInterfaceExpanded.RegisterMap();
                        }
                        else
                        {
                            maps[i] = tempMap;
                        }
                    }
                }

                return maps;
            }
            catch (Exception exc)
            {
                throw exc;
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
        }

        /// <summary>
        /// Opens the file, collects the header lines of the first profile and closes the reader in
        /// finally. A null result means no #BEGIN_PROFILE line was found.
        /// </summary>
        public ArrayList ParseNVMProfileHeader(string fileName)
        {
            StreamReader sr=null;

            try
            {
                sr = new StreamReader(fileName);
                ArrayList headerLines = ParseNVMProfileHeader(sr);
                return headerLines;
            }
            catch (Exception exc)
            {
                throw exc;
            }
            finally
            {
                if (sr != null) sr.Close();
            }
        }

        /// <summary>
        /// Collects the text after the first '#' of each line between #BEGIN_PROFILE and
        /// #REGISTER_MAP. It stops at #REGISTER_MAP, so the next call on the same reader reads the
        /// register lines and #END_PROFILE while found_profile is false and ignores them until the
        /// next #BEGIN_PROFILE.
        /// </summary>
        public ArrayList ParseNVMProfileHeader(StreamReader nvmProfileReader)
        {
            if (nvmProfileReader == null)
            {
                throw new ArgumentOutOfRangeException("NVM profile file reader", "The file reader is null. Check the file name.");
            }

            ArrayList headerLines = new ArrayList();
            String lineRead;
            bool found_profile = false;

            try
            {
                while (true)
                {
                    lineRead = nvmProfileReader.ReadLine();

                    // If the input ends after a header has started, the lines collected so far are
                    // returned even without a #REGISTER_MAP line. If it ends before any
                    // #BEGIN_PROFILE, the result is null.
                    if (lineRead == null)
                    {
                        if (found_profile)
                        {
                            break;
                        }
                        else
                        {
                            return null; //return null if header not found to notify calling method that this NVM file is not in the correct format
                        }
                    }

                    if (lineRead.IndexOf("#BEGIN_PROFILE") > -1)
                    {
                        found_profile = true;
                    }
                    else if (lineRead.IndexOf("#REGISTER_MAP") > -1)
                    {
                        break;
                    }
                    else if (lineRead.IndexOf("not modify the contents") > -1) //some header lines to ignore looking for
                    {
                        //ignore this line of the header, but don't break loop because we want to keep reading this file (look for next profile in this NVM file)
                    }
                    else if (found_profile)
                    {
                        // Only the second piece of the split is kept, so '#FVCO(MHz)=23760' is
                        // stored as 'FVCO(MHz)=23760'. Text after a second '#' on the same line is
                        // dropped.
                        string[] tokens = lineRead.Split('#');  //if we need to ignore case, string.Compare(string strA, string strB, bool ignoreCase) 
                        headerLines.Add(tokens[1]);
                    }
                }
            }
            catch (Exception exc)
            {
                throw exc;
            }

            return headerLines;
        }

        /// <summary>
        /// Returns the value after '=' on the first header line that contains 'VCO', parsed with
        /// invariant culture so '.' is the decimal separator. For example, 'FVCO(MHz)=23760' gives
        /// 23760.0. The result is -1 when no line containing 'VCO' also has an '='.
        /// </summary>
        public double GetHeaderFVCO(ArrayList headerLines)
        {
            String lineRead;
            double value = -1;
            
            for (int i = 0; i < headerLines.Count; i++)
            {
                //need to look for the '=' just after the parameter to avoid splits on the parameter name (ex.:headerLines[3] = #FVCO(MHz)=23760)
                lineRead = (String)headerLines[i];
                if (lineRead.IndexOf("VCO") > -1)
                {
                    string[] tokens = lineRead.Split('=');
                    if (tokens.Length >= 2)
                    {
                        value = double.Parse(tokens[1], CultureInfo.InvariantCulture.NumberFormat);
                        break;
                    }
                }
            }

            return value;
        }

        /// <summary>
        /// Checks lines containing 'Chip' and matches the text after '=' against four chip names by
        /// substring. FileWriter writes this line as '#Chip = ' followed by the enum name. An enum
        /// name that merely contains one of the checked names maps to that shorter option. A 'Chip'
        /// line with an unknown name does not stop the scan, and if nothing matches, the method
        /// throws instead of returning a default.
        /// </summary>
        public ChipTypeOption GetHeaderChipType(ArrayList headerLines)
        {
            String lineRead;
            String chipStr;

            for (int i = 0; i < headerLines.Count; i++)
            {
                //need to look for the '=' just after the parameter to avoid splits on the parameter name (ex.:headerLines[3] = #FVCO(MHz)=23760)
                lineRead = (String)headerLines[i];
                if (lineRead.IndexOf("Chip") > -1)
                {
                    string[] tokens = lineRead.Split('=');
                    if (tokens.Length >= 2)
                    {
                        chipStr = tokens[1];
                        if (chipStr.IndexOf("Si5338") > -1) { return ChipTypeOption.Si5338;}
                        else if (chipStr.IndexOf("Si5356") > -1) { return ChipTypeOption.Si5356;}
                        else if (chipStr.IndexOf("Si5330") > -1) { return ChipTypeOption.Si5330; }
                        else if (chipStr.IndexOf("Si5334") > -1) { return ChipTypeOption.Si5334; }
                    }
                }
            }

            throw new ArgumentOutOfRangeException("chip type", "The chip type in the header of the NVM file is missing or invalid.");
        }

        /// <summary>
        /// Returns the trimmed text after the first '=' of the first line containing 'Software
        /// version', or an empty string if there is no such line. For example, 'Software version =
        /// 6.5 - build' splits into 'Software version ' and ' 6.5 - build', which gives '6.5 -
        /// build'.
        /// </summary>
        public string GetSoftwareVersion(ArrayList headerLines)
        {
            String lineRead;

            for (int i = 0; i < headerLines.Count; i++)
            {
                //need to look for the '=' just after the parameter to avoid splits on the parameter name (ex.:headerLines[3] = #FVCO(MHz)=23760)
                lineRead = (String)headerLines[i];
                if (lineRead.IndexOf("Software version") > -1)
                {
                    string[] tokens = lineRead.Split('=');
                    return tokens[1].Trim();
                }
            }

            return "";
        }

        /// <summary>
        /// Reads up to three NVM profile headers found in a file that is a combination of multiple NVM profiles.
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public ArrayList[] ParseMultipleNVMProfileHeaders(string fileName)
        {
            StreamReader sr = null;
            // Three slots, as in ParseMultipleNVMProfileFiles, so index i in both arrays refers to
            // the i-th profile of the same file.
            ArrayList[] headers = new ArrayList[3];
            int num;

            try
            {
                sr = new StreamReader(fileName);

                for (int i = 0; i < headers.Length; i++)
                {
                    num = sr.Peek();
                    if (num == -1)
                    {
                        headers[i] = new ArrayList(); //EOF so just return an empty header list
                    }
                    else
                    {
                        // Each call reads up to the next #REGISTER_MAP, and the following call
                        // skips the register lines while it looks for #BEGIN_PROFILE. A null
                        // result, meaning no further #BEGIN_PROFILE, is stored as an empty list.
                        ArrayList tempHeader = ParseNVMProfileHeader(sr);
                        if (tempHeader == null)
                        {
                            headers[i] = new ArrayList();
                        }
                        else
                        {
                            headers[i] = tempHeader;
                        }
                    }
                }

                return headers;
            }
            catch (Exception exc)
            {
                throw exc;
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }
        }

        /// <summary>
        /// Finds the header line that names the requested PLL and parses the line right after it as
        /// an input frequency in MHz, which is returned in Hz. For example, 'PLL A' followed by
        /// 'Fin(MHz)=25' gives 25 * 1000000 = 25000000.
        /// </summary>
        public FrequencyPlanner.RationalFraction GetInputFreq(Si5350FreqPlan.PllProfile profile, ArrayList headerLines)
        {
            String lineRead;
            double value = -1;
            String key = "";

            if (profile == Si5350FreqPlan.PllProfile.PLLA)
                key = "PLL A";
            else
                key = "PLL B";

            // The loop stops one short of the end so headerLines[i + 1] is always in range; a key
            // on the last line is therefore not considered.
            for (int i = 0; i < headerLines.Count - 1; i++)
            {
                lineRead = (String)headerLines[i];
                if (lineRead.IndexOf(key) > -1)
                {
                    int idx=i+1;//line with "Fin(MHz)=" should be just after "PLL "
                    lineRead = (String)headerLines[idx];
                    string[] tokens = lineRead.Split('=');
                    // If the line after the key has no '=', the search goes on with later lines
                    // instead of failing.
                    if (tokens.Length >= 2)
                    {
                        value = double.Parse(tokens[1], CultureInfo.InvariantCulture.NumberFormat);
                        return new FrequencyPlanner.RationalFraction(value*1000000);
                    }
                }
            }

            //didn't find anything - can't be zero
            return new FrequencyPlanner.RationalFraction(0L);

        }
        #endregion
    }
}
