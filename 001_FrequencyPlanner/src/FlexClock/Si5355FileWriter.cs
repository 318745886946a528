using System;
using System.Collections;
using System.Text;
using System.IO;
using FrequencyPlanner;
using MCUInterfaceExpanded;

namespace FlexClock
{
    /// <summary>
    /// This class has all the functionality to write Si53xx configuration text files. These files are 
    /// used to write configurations (i.e. profiles) to non-volatile memory in Si5338 / 35 clock 
    /// generators. And, these file are available to customers to write configurations for their own 
    /// use. 
    /// To use this class, first the end user creates an instance of the class. Then, 
    /// the end user uses the AddProfile function to load a profile into the text file. A profile means
    /// a complete register map, frequency plan, output driver configuration(s), and Si5335-only loop 
    /// bandwidth. All of this combines to completely specify the configuration of the IC.Up to three (3)
    /// profiles can be added to one file. After all of the profiles are loaded, the end user invokes
    /// the WriteNVMFile method and the file is written to disk. 
    /// </summary>
    public class Si5355FileWriter
    {
        /// <name>fileName</name>
        /// <summary>
        /// This field holds the name of the text file to which the profiles will be 
        /// written.
        /// </summary> 
        private string fileName;

        /// <name>plans</name>
        /// <summary>
        /// This field holds the frequency plans to be written to the text file. 
        /// </summary>
        private ArrayList plans;

        /// <name>drivers</name>
        /// <summary>
        /// This field holds the output driver configurations to be written to the text file. 
        /// </summary>
        private ArrayList drivers;

        /// <name>maps</name>
        /// <summary>
        /// This field holds the register maps to be written to the text file. 
        /// </summary>
        private ArrayList maps;

        /// <name>bws</name>
        /// <summary>
        /// This field holds the Si5335 loop bandwidths that were added with the profiles. 
        /// </summary>
        private ArrayList bws;

        /// Constructor: Si5355FileWriter()
        /// <summary>
        /// Creates an instance of the Si5355FileWriter class. Sets the collections used to 
        /// hold profiles to new collections.
        /// </summary>
        public Si5355FileWriter()
        {
            // The four lists are parallel: index i of plans, drivers and maps together form
            // profile i. The default file name is relative, so it resolves against the process's
            // current directory.
            plans = new ArrayList();
            drivers = new ArrayList();
            maps = new ArrayList();
            bws = new ArrayList();
            fileName = "out.txt";
        }

        /// Constructor: Si5355FileWriter(string pathAndFileName)
        /// <summary>
        /// Creates an instance of the Si5355FileWriter class and accepts the path and
        /// file name for the output file as a parameter.
        /// </summary>
        public Si5355FileWriter(string pathAndFileName)
            : this()
        {
            fileName = pathAndFileName;
        }

        /// Method: AddProfile(FreqPlanComponents plan, OutputDriverComponents[] driverConfig, RegisterMap map)
        /// <summary>
        /// Loads the plan, driver configuration, and register map that make up a profile. If three
        /// profiles have already been added, an exception will be thrown. 
        /// </summary>
        /// <param name="plan">The frequency plan that constitutes a profile</param>
        /// <param name="driverConfig">The driver configuration that constitutes a profile</param>
        /// <param name="map">The register map that completes the profile</param>
        public void AddProfile(FreqPlanComponents plan, OutputDriverComponents[] driverConfig, RegisterMap map)
        {
            // The limit is checked before anything is added, so a rejected call leaves all lists
            // unchanged.
            if (plans.Count >= 3)
            {
                throw new ArgumentException("Cannot have more than 3 NVM profiles in one text file.");
            }
            plans.Add(plan);
            drivers.Add(driverConfig);
            maps.Add(map);
        }


        /// <summary>
        /// This is the only overload that adds to bws, so bws can hold fewer entries than plans
        /// when the two overloads are mixed.
        /// </summary>
        public void AddProfile(FreqPlanComponents plan, 
                                OutputDriverComponents[]
                                driverConfig, 
                                FlexClkHelper.Si5335LoopBandwidthOption loopBw,
                                RegisterMap map)
        {
            if (plans.Count >= 3)
            {
                throw new ArgumentException("Cannot have more than 3 NVM profiles in one text file.");
            }
            plans.Add(plan);
            drivers.Add(driverConfig);
            maps.Add(map);
            bws.Add(loopBw);
        }

        /// Method: WriteNVMFile(bool useSi5335, bool sendToTextFile)
        /// <summary>
        /// Does all of the work of writing the register configuration file. For each profile, the date,
        /// profile number, software and file versions, the frequency plan, the output driver settings and 
        /// the register map are written to the comment string. The string is then converted to a byte array
        /// and, if requested, written to the external file that is selected by the end user. Returns a byte 
        /// array of the register configuration in memory stream format.
        /// </summary>
        /// <param name="useSi5335">Flag for the Si5335 file style; the current format does not depend 
        /// on it.</param>
        /// <param name="sendToTextFile">Flag, true to write to text file, false to not write to the text
        /// file</param>
        /// <returns>Byte array of the register configuration, in memory stream format.</returns>
        public byte[] WriteNVMFile(bool useSi5335, bool sendToTextFile)
        {
            // Method level data ------------------------
            MemoryStream m = null;
            OutputDriverComponents[] driver = null;
            byte profileNumber = 0;
            RegisterMap m1 = null;
            StringBuilder dvcReport = new StringBuilder("");
            StreamWriter file = null;
            byte[] data = null;

            // Decide what the profile numbers should be on each 
            // of the profiles that are in the record. 
            if (plans.Count == 1)
            {
                // Only one NVM profile
                profileNumber = 3;
            }
            else if (plans.Count == 2)
            {
                // Only two NVM profiles, skip profile 1 
                profileNumber = 3;
            }
            else if (plans.Count == 3)
            {
                // All 3 NVM profiles in the file 
                profileNumber = 1;
            }

            // Write the plans, drivers, and register maps to a string 
            // that is then converted to a memory stream. 
            try
            {
                // The time is captured once, so every profile in one file carries the same
                // timestamp. Date and time use the current culture's format.
                DateTime initTime = System.DateTime.Now;

                // Write each profile 
                for (int loops = 0; loops < plans.Count; loops++)
                {
                    m1 = (RegisterMap)maps[loops];
                    dvcReport.Append("#BEGIN_PROFILE\r\n");
                    dvcReport.Append("#Date = " + initTime.ToShortDateString() + " " + initTime.ToLongTimeString() + "\r\n");
                    dvcReport.Append("#Profile = " + profileNumber.ToString() + "\r\n");
                    dvcReport.Append("#Software version = 6.5" 
                                                        + " - " 
                                                        + FlexClockEVB.Identifier.GLOBAL_BUILD_DATE
                                                        + "\r\n");
                    dvcReport.Append("#File version = " + 3.ToString() + "\r\n");

                    // Write the frequency plan 
                    dvcReport.Append(((FreqPlanComponents)plans[loops]).ToRegMapFileString());

                    // Write each driver configuration of this profile
                    driver = (OutputDriverComponents[])drivers[loops];
                    for (int driverCounter = 0; driverCounter < driver.Length; driverCounter++)
                    {
                        dvcReport.Append("#Driver configuration " + driverCounter.ToString() + "\r\n" + driver[driverCounter].ToRegMapFileString());
                    }                  

                    // Write the register map
                    dvcReport.Append("#REGISTER_MAP\r\n");
                    // Only addresses 0 to 145 go into the register map section; higher addresses
                    // in the map are left out.
                    for (int n = 0; n < m1.Count; n++)
                    {
                        int address = m1.Address(n);
                        if (address <= 145)
                        {
                            // The address is space-padded to three characters and the value is
                            // two-digit uppercase hex with an "h" suffix, e.g. address 7 with
                            // value 0x0A gives "  7,0Ah".
                            dvcReport.Append(address.ToString().PadLeft(3, ' ') + "," + m1.GetRegister(address).ToString("X").PadLeft(2, '0') + "h\r\n");
                        }
                    }
                    dvcReport.Append("#END_PROFILE\r\n");

                    // Two profiles count down (3, 2); one or three profiles count up.
                    if (plans.Count == 2)
                    {
                        profileNumber--;
                    }
                    else
                    {
                        profileNumber++;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            try
            {
                // 3500 is only the starting capacity; a MemoryStream built this way grows as
                // needed.
                m = new MemoryStream(3500);
            }
            catch (Exception ex)
            {
                throw new ArgumentException("The memory stream could not be initialized. " + ex.Message + ex.StackTrace);
            }
            try
            {
                // ASCIIEncoding turns every non-ASCII character into '?', so the returned bytes
                // can differ from the text file written below.
                ASCIIEncoding encoding = new ASCIIEncoding();
                data = encoding.GetBytes(dvcReport.ToString());
                m.Write(data, 0, data.Length);
                m.Flush();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // Closing a MemoryStream leaves its buffer readable through ToArray, which the
                // return at the end relies on.
                if (m != null)
                {
                    m.Close();
                }
            }

            // If the caller wanted to write to a text file, then do that now 
            if (sendToTextFile)
            {
                try
                {
                    // This overwrites an existing file. The writer uses its default encoding on
                    // the string, not the ASCII bytes above.
                    file = new StreamWriter(fileName);
                    file.Write(dvcReport.ToString());
                    file.Flush();
                }
                catch (Exception ex)
                {
                    throw ex;
                }
                finally
                {
                    if (file != null)
                    {
                        file.Close();
                    }
                }
            }
            // The bytes are returned whether or not a text file was written.
            return m.ToArray();
        }
    }
}
