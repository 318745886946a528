/*
 * Turns rows of a plan table into device settings objects and readable text. The table comes
 * either from an XML resource embedded in the assembly or from any stream. An instance is built
 * with a chip type and that table. Every per-row method takes a 1-based row number, subtracts one
 * and indexes Rows, so row 1 is Rows[0]. The chip type picks the columns that are read. One branch
 * parses the input frequency and four output frequency and format columns and runs a PLL solution
 * search. The other branch builds a fixed bypass plan whose four outputs are all 5 MHz, whatever
 * the row holds. Cells are cast to string, so a DBNull cell throws InvalidCastException, and
 * numbers are parsed with the invariant culture.
 */
using System;
using System.Data;
using System.IO;
using System.Xml;
using System.Collections;

namespace FrequencyPlanner
{
    public class FrequencyPlanLoad
    {
        /// <summary>
        /// Column names expected in the plan XML. Every per-row method looks cells up by these
        /// names, so if the loaded table lacks a column, the DataRow indexer throws.
        /// </summary>
        const string PART_NUMBER = "PartNumber";
        const string INPUT_FREQ ="InputFrequencyMHz";
        const string INPUT_TYPE = "InputType";
        const string INPUT_FORMAT = "InputFormat";
        const string OUTPUT_TYPE0 = "CLK0Format";
        const string OUTPUT_TYPE1 = "CLK1Format";
        const string OUTPUT_TYPE2 = "CLK2Format";
        const string OUTPUT_TYPE3 = "CLK3Format";
        const string OUTPUT_FREQ0 ="CLK0FrequencyMHz";
        const string OUTPUT_FREQ1 ="CLK1FrequencyMHz";
        const string OUTPUT_FREQ2 ="CLK2FrequencyMHz";
        const string OUTPUT_FREQ3 ="CLK3FrequencyMHz";
        const string FREQ_RANGE = "FrequencyRange";
        const string OUTPUT_FORMAT = "OutputFormat";
        const string GEN_TYPE = "Type";
        const string OUTPUT_COUNT = "OutputCount";

        /// <summary>
        /// Plan table passed to the constructor and held by reference, so changes the caller makes
        /// to it are seen by every per-row method.
        /// </summary>
        private DataTable _plans;
        /// <summary>
        /// Picks the column set and plan builder that each per-row method uses.
        /// </summary>
        private FlexClock.ChipTypeOption _chipType;

       /// <summary>
       /// Gets the assembly that defines FlexClockEVB.Identifier. An instance is created only to
       /// reach its type. The bundled plan XML is then read from that assembly's manifest
       /// resources.
       /// </summary>
       static public DataTable LoadSi5330PlansToDataTable()
        {
            System.Reflection.Assembly dotNetAssembly;
            FlexClockEVB.Identifier idObj = new FlexClockEVB.Identifier();
            dotNetAssembly = System.Reflection.Assembly.GetAssembly(idObj.GetType());
            return LoadPlansToDataTable(dotNetAssembly.GetManifestResourceStream("FlexClockEVB.Si5330plans.xml"));
        }


        /// <summary>
        /// Same lookup as the method above, with the second resource name.
        /// </summary>
        static public DataTable LoadSi5334PlansToDataTable()
        {
            System.Reflection.Assembly dotNetAssembly;
            FlexClockEVB.Identifier idObj = new FlexClockEVB.Identifier();
            dotNetAssembly = System.Reflection.Assembly.GetAssembly(idObj.GetType());
            return LoadPlansToDataTable(dotNetAssembly.GetManifestResourceStream("FlexClockEVB.Si5334plans.xml"));
        }

        /// <summary>
        /// Reads the whole XML into a new DataSet and returns only its first table; any further
        /// tables the XML produces are dropped.
        /// </summary>
        static public DataTable LoadPlansToDataTable(System.IO.Stream strm)
       {
           XmlTextReader xmlReader = new XmlTextReader(strm);
            // A null XmlResolver stops the reader from resolving external resources such as DTDs.
            xmlReader.XmlResolver = null;
            DataSet ds = new DataSet();
            try
            {
                ds.ReadXml(xmlReader);
                xmlReader.Close();
                strm.Close();
                return ds.Tables[0];
            }

            catch (Exception ex)
            {
                // Any failure is rethrown as a plain Exception whose message is the original
                // message followed by its stack trace, so callers cannot catch by the original
                // exception type.
                throw new Exception(ex.Message + ex.StackTrace);
            }
        }

        /// <summary>
        /// Rejects the Si5338 and Unknown options, which neither plan builder handles. The table is
        /// stored as given, and its columns are only checked later, when a row is read.
        /// </summary>
        public FrequencyPlanLoad( FlexClock.ChipTypeOption chipType, DataTable plans)
        {
            if (chipType == FlexClock.ChipTypeOption.Si5338 || chipType == FlexClock.ChipTypeOption.Unknown)
            {
                throw new ArgumentOutOfRangeException("", "The chip type option can only be Si5334 and Si5330");
            }
            _chipType = chipType;
            _plans = plans ;
        }

        public DataTable CurrentPlans
        {
            get { return _plans; }
        }

        /// <summary>
        /// rowNumber is 1-based. Zero, a negative value or a number past the row count makes the
        /// Rows indexer throw.
        /// </summary>
        public string GetPartNumber(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it
            DataRow row = _plans.Rows[rowNumber];
            return (string)row[PART_NUMBER];
        }

        /// <summary>
        /// Returns null if the chip type matches neither branch.
        /// </summary>
        public FreqPlanComponents MakeFrequencyPlan(int rowNumber)
        {
            FreqPlanComponents fpc = null;

            if (_chipType == FlexClock.ChipTypeOption.Si5334)
            {
                fpc = MakeSi5334Plan(rowNumber);
            }
            else if (_chipType == FlexClock.ChipTypeOption.Si5330)
            {
                fpc = MakeSi5330Plan(rowNumber);
            }

            return fpc;
        }

        /// <summary>
        /// Both builders return four drivers. Null comes back only when the chip type matches
        /// neither branch.
        /// </summary>
        public OutputDriverComponents[] MakeOutputDriverProfile(int rowNumber)
        {
            if (_chipType == FlexClock.ChipTypeOption.Si5334)
                return MakeSi5334OutputDriverProfile(rowNumber);
            if (_chipType == FlexClock.ChipTypeOption.Si5330)
                return MakeSi5330OutputDriverProfile(rowNumber);
            return null;
        }

        /// <summary>
        /// A spread-spectrum profile is produced only for the per-output chip type, and only when
        /// the part number contains one of two fixed substrings; every other case returns null. The
        /// frequency plan is rebuilt here, which repeats the full PLL search, to get each output's
        /// divider and frequency.
        /// </summary>
        public SSComponents [] MakeSSProfile(int rowNumber)
        {
            string partNumber = GetPartNumber(rowNumber);
            if (_chipType == FlexClock.ChipTypeOption.Si5334)
            {
                if( (partNumber.IndexOf("A00167") > -1) || (partNumber.IndexOf("A00168") > -1) )
                {
                    FreqPlanComponents fpc = MakeSi5334Plan(rowNumber);
                    SSComponents[] sc = new SSComponents[fpc.outClks.Length];
                    for (int i = 0; i < fpc.outClks.Length; i++)
                    {
                        sc[i] = new SSComponents();
                        // Every output gets the same fixed settings: down spread, 31.5 kHz
                        // modulation and a 0.005 spread rate. MakeDescription reports these terms
                        // for the same part numbers.
                        sc[i].direction = FlexClock.FlexClk.SpreadDirection.Down;
                        sc[i].isSSOn = true;
                        sc[i].modulationRateHz = 31500;
                        sc[i].multisynth = fpc.outClks[i].dividerID;
                        // Output frequency multiplied by dividerOD. For example, dividerOD 2 and a
                        // 100 MHz output give 200 MHz.
                        sc[i].multisynthFreqHz = new RationalFraction(((long)fpc.outClks[i].dividerOD)) * fpc.outClks[i].freqFrac;
                        sc[i].spreadRate = .005;
                        sc[i].numClocks = 1;
                    }
                    return sc;
                }
            }
            return null;
        }


        /// <summary>
        /// Builds CRLF-separated lines. The Si5330 option lists type, input type, output format,
        /// count and range. The other option lists the input and each CLK frequency with its
        /// format.
        /// </summary>
        public string MakeDescription(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it
            DataRow row = _plans.Rows[rowNumber];

            string retString = "";
            if (_chipType == FlexClock.ChipTypeOption.Si5330)
            {
                retString = retString + (string)row[PART_NUMBER] + "\r\n";
                retString = retString + (string)row[GEN_TYPE] + "\r\n";
                retString = retString + "Input Type: " + (string)row[INPUT_TYPE] + "\r\n";
                retString = retString + "Output Format: " + (string)row[OUTPUT_FORMAT] + "\r\n";
                retString = retString + "Output Count: " + (string)row[OUTPUT_COUNT] + "\r\n";
                retString = retString + "Range: " + (string)row[FREQ_RANGE] + "\r\n";
            }
            else // SI5334 will go here
            {
                string inputFormat = (string)row[INPUT_FORMAT];
                // An input format containing "n/a" adds nothing. Any other value is appended after
                // " - ", so "LVDS" gives "... - LVDS".
                if (inputFormat.IndexOf("n/a") > -1)
                {
                    inputFormat = "";
                }
                else
                {
                    inputFormat = " - " + inputFormat;
                }

                string partNumber = (string)row[PART_NUMBER];
                retString = retString + partNumber + "\r\n";
                retString = retString + "Input: " + (string)row[INPUT_FREQ] + " MHz " + (string)row[INPUT_TYPE] + inputFormat + "\r\n";
                retString = retString + "CLK0: " + (string)row[OUTPUT_FREQ0] + " MHz - " + (string)row[OUTPUT_TYPE0] + "\r\n";
                retString = retString + "CLK1: " + (string)row[OUTPUT_FREQ1] + " MHz - " + (string)row[OUTPUT_TYPE1] + "\r\n";
                retString = retString + "CLK2: " + (string)row[OUTPUT_FREQ2] + " MHz - " + (string)row[OUTPUT_TYPE2] + "\r\n";
                retString = retString + "CLK3: " + (string)row[OUTPUT_FREQ3] + " MHz - " + (string)row[OUTPUT_TYPE3] + "\r\n";

                // The same two part-number substrings checked in MakeSSProfile add the
                // spread-spectrum line, so the text matches the profile that method builds.
                if ((partNumber.IndexOf("A00167") > -1) || (partNumber.IndexOf("A00168") > -1))
                {
                    retString = retString + "Spread spectrum: 0.5% downspread at 30 to 33 kHz\r\n";
                }
            }
            return retString;
        }

        /// <summary>
        /// Same content as MakeDescription, except that the Si5330 branch leaves out the
        /// part-number line and the other branch separates fields with two spaces instead of " - "
        /// and words the spread-spectrum line differently.
        /// </summary>
        public string MakeDescription2(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it
            DataRow row = _plans.Rows[rowNumber];

            string retString = "";
            if (_chipType == FlexClock.ChipTypeOption.Si5330)
            {
                retString = retString + (string)row[GEN_TYPE] + "\r\n";
                retString = retString + "Input Type: " + (string)row[INPUT_TYPE] + "\r\n";
                retString = retString + "Output Format: " + (string)row[OUTPUT_FORMAT] + "\r\n";
                retString = retString + "Output Count: " + (string)row[OUTPUT_COUNT] + "\r\n";
                retString = retString + "Range: " + (string)row[FREQ_RANGE] + "\r\n";
            }
            else // SI5334 will go here
            {
                string inputFormat = (string)row[INPUT_FORMAT];
                if (inputFormat.IndexOf("n/a") > -1)
                {
                    inputFormat = "";
                }
                else
                {
                    inputFormat = "  " + inputFormat;
                }

                string partNumber = (string)row[PART_NUMBER];
                retString = retString + partNumber + "\r\n";
                retString = retString + "Input: " + (string)row[INPUT_FREQ] + " MHz " + (string)row[INPUT_TYPE] + inputFormat + "\r\n";
                retString = retString + "CLK0: " + (string)row[OUTPUT_FREQ0] + " MHz  " + (string)row[OUTPUT_TYPE0] + "\r\n";
                retString = retString + "CLK1: " + (string)row[OUTPUT_FREQ1] + " MHz  " + (string)row[OUTPUT_TYPE1] + "\r\n";
                retString = retString + "CLK2: " + (string)row[OUTPUT_FREQ2] + " MHz  " + (string)row[OUTPUT_TYPE2] + "\r\n";
                retString = retString + "CLK3: " + (string)row[OUTPUT_FREQ3] + " MHz  " + (string)row[OUTPUT_TYPE3] + "\r\n";

                if ((partNumber.IndexOf("A00167") > -1) || (partNumber.IndexOf("A00168") > -1))
                {
                    retString = retString + "Spread spectrum: 0.5% downspread, modulation rate 30-33 kHz\r\n";
                }
            }
            return retString;
        }

        /// <summary>
        /// Each CLKn format cell must hold a number and a mode separated by a space. The first
        /// token loses all trailing 'V' characters and is parsed as a double, and the second is the
        /// mode. For example, "3.3V LVDS" gives 3.3 and "LVDS". It throws if a cell has fewer than
        /// two tokens, if the number does not parse, or if GetOutputType returns INVALID_OPTION.
        /// </summary>
        private OutputDriverComponents[] MakeSi5334OutputDriverProfile(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it
            OutputDriverComponents[] retComponents = new OutputDriverComponents[4];
 
            string[] strOutputFormat = new string[4];
            strOutputFormat[0] = (string)_plans.Rows[rowNumber][OUTPUT_TYPE0];
            strOutputFormat[1] = (string)_plans.Rows[rowNumber][OUTPUT_TYPE1];
            strOutputFormat[2] = (string)_plans.Rows[rowNumber][OUTPUT_TYPE2];
            strOutputFormat[3] = (string)_plans.Rows[rowNumber][OUTPUT_TYPE3];

            for (int i = 0; i < strOutputFormat.Length; i++)
            {
                string[] strs = strOutputFormat[i].Split(' ');
                if (strs.Length < 2)
                {
                    throw new Exception("Can't get the output driver type from the string");
                }

                string str1 = strs[0].TrimEnd(new char[] { 'V' });
                double outputType = double.Parse(str1, System.Globalization.CultureInfo.InvariantCulture);
                string outputMode = strs[1].Trim();

                FlexClock.OutputDriver.OutputType drvType = FlexClock.OutputDriver.GetOutputType(outputType, outputMode);
                if (drvType == FlexClock.OutputDriver.OutputType.INVALID_OPTION)
                {
                    throw new Exception("Can't find the output driver type");
                }

                // Each driver found is marked powered and enabled, with state code 1.
                retComponents[i] = new OutputDriverComponents();
                retComponents[i].drvConfig = drvType;
                retComponents[i].isPowered = true;
                retComponents[i].isEnabled = true;
                retComponents[i].drvStateCode = 1;
            }

            return retComponents;
        }

        /// <summary>
        /// Parses the same way as the method above, but every iteration reads the single
        /// OutputFormat column, so all four drivers get the same type.
        /// </summary>
        private OutputDriverComponents[] MakeSi5330OutputDriverProfile(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it
            OutputDriverComponents[] retComponents = new OutputDriverComponents[4];

            for (int i = 0; i < retComponents.Length; i++)
            {
                string [] strs = ((string)_plans.Rows[rowNumber][OUTPUT_FORMAT]).Split(' ');
                if (strs.Length < 2)
                {
                    throw new Exception("Can't get the output driver type from the string");
                }

                string str1 = strs[0].TrimEnd(new char[] { 'V' });
                double outputType = double.Parse(str1, System.Globalization.CultureInfo.InvariantCulture);
                string mode = strs[1].Trim();

                FlexClock.OutputDriver.OutputType drvType = FlexClock.OutputDriver.GetOutputType(outputType, mode);
                if (drvType == FlexClock.OutputDriver.OutputType.INVALID_OPTION)
                {
                    throw new Exception("Can't find the output driver type");
                }

                retComponents[i] = new OutputDriverComponents();
                retComponents[i].drvConfig = drvType;
                retComponents[i].isPowered = true;
                retComponents[i].isEnabled = true;
                retComponents[i].drvStateCode = 1;
            }

            return retComponents;
        }

        /// <summary>
        /// Input and output cells are in MHz. GetActualNumber turns each into an exact Hz fraction.
        /// FindAllSolutions lists candidate plans and FindBestSolution picks one from that list
        /// with argument 0. Input and mux fields are then set from the row.
        /// </summary>
        private FreqPlanComponents MakeSi5334Plan(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it

            RationalFraction finHz = GetActualNumber(double.Parse((string)_plans.Rows[rowNumber][INPUT_FREQ], System.Globalization.CultureInfo.InvariantCulture) );
            RationalFraction[] foutsHz = new RationalFraction[4];
            foutsHz[0] = GetActualNumber(double.Parse((string)_plans.Rows[rowNumber][OUTPUT_FREQ0], System.Globalization.CultureInfo.InvariantCulture) );
            foutsHz[1] = GetActualNumber(double.Parse((string)_plans.Rows[rowNumber][OUTPUT_FREQ1], System.Globalization.CultureInfo.InvariantCulture));
            foutsHz[2] = GetActualNumber(double.Parse((string)_plans.Rows[rowNumber][OUTPUT_FREQ2], System.Globalization.CultureInfo.InvariantCulture));
            foutsHz[3] = GetActualNumber(double.Parse((string)_plans.Rows[rowNumber][OUTPUT_FREQ3], System.Globalization.CultureInfo.InvariantCulture));

            FrequencyPlanPLLScanAdvanced FPPPLOpt = new FrequencyPlanPLLScanAdvanced();
            ArrayList solutions = FPPPLOpt.FindAllSolutions( finHz, foutsHz );
            FreqPlanComponents fpc = FPPPLOpt.FindBestSolution(solutions, 0);

            // force it not using internal clock buffer feedback
            fpc.inputModeFdbk = InputModeType.OFF;
            // The feedback mux is set to FbClk even though the feedback input mode is OFF.
            fpc.muxOutFb = MuxOutType.FbClk;

            string inputType = (string)_plans.Rows[rowNumber][INPUT_TYPE];
            // An input type containing a capital "C" takes the clock-input path, and any other
            // text is treated as a crystal.
            if (inputType.IndexOf("C") > -1)
            {
                string inputFormat = (string)_plans.Rows[rowNumber][INPUT_FORMAT];
                if (inputFormat.IndexOf("CMOS") > -1)
                    fpc.inputModeClkin = InputModeType.CMOS_SSTL_HSTL;
                else
                    fpc.inputModeClkin = InputModeType.LVDS_LVPECL_HCSL;

                // The divided reference is routed only when the prescaler P0 from the search is
                // above 1.
                if (fpc.dividerP0 > 1)
                    fpc.muxOutRef = MuxOutType.DivRefClk;
                else
                    fpc.muxOutRef = MuxOutType.RefClk;
            }
            else
            {
                fpc.inputModeClkin = InputModeType.Crystal;
                fpc.muxOutRef = MuxOutType.XoClk;
            }

            return fpc;
        }

        /// <summary>
        /// Three table values stand for exact ratios that a parsed double times 1e6 cannot give
        /// exactly. 161.1328125 MHz becomes 10.3125e9/64 = 161,132,812.5 Hz. 74.17582418 MHz
        /// becomes 74.25e6×1000/1001 ≈ 74,175,824.18 Hz. 148.3516484 MHz becomes 148.5e6×1000/1001.
        /// The tests use exact double equality, so the cell must parse to exactly these literals.
        /// Every other value is simply multiplied by 1e6.
        /// </summary>
        private RationalFraction GetActualNumber(double freqMHz)
        {
            RationalFraction ret = null;
            if (freqMHz == 161.1328125)
            {
                ret = (new RationalFraction(10.3125e9))/(new RationalFraction(64));
            }
            else if (freqMHz == 74.17582418)
            {
                ret = (new RationalFraction(74.25e6)) * ((new RationalFraction(1000) )/(new RationalFraction(1001)));
            }
            else if (freqMHz == 148.3516484)
            {
                ret = (new RationalFraction(148.5e6)) * ((new RationalFraction(1000) )/(new RationalFraction(1001)));
            }
            else
                ret = new RationalFraction(freqMHz * 1.0e6);

            return ret;
        }

        /// <summary>
        /// Bypass plan. The PLL is off and powered down, and all four outputs are 5 MHz taken from
        /// CLKIN. No frequency column is read, so the result depends only on the input type.
        /// </summary>
        private FreqPlanComponents MakeSi5330Plan(int rowNumber)
        {
            rowNumber = rowNumber - 1; //rowNumber start from 1; subtract 1 from it
            FreqPlanComponents fpc = new FreqPlanComponents(5000000);

            fpc.inputModeFdbk = InputModeType.OFF;
            string inputType = (string)_plans.Rows[rowNumber][INPUT_TYPE];
            // Any input type containing "Diff" selects the differential input mode, and any other
            // text selects the single-ended mode.
            if (inputType.IndexOf("Diff") > -1)
                fpc.inputModeClkin = InputModeType.LVDS_LVPECL_HCSL;
            else
                 fpc.inputModeClkin = InputModeType.CMOS_SSTL_HSTL;

            fpc.muxOutRef = MuxOutType.NoClk;
            fpc.muxOutFb = MuxOutType.NoClk;
            fpc.isPLLPoweredOn = false;
            fpc.usePLL = false;
            fpc.useInternalFB = true;

            for(byte i=0; i<4; i++)
             {
                 fpc.SetOutputChannel(i, new OutputClockComponents(new RationalFraction(5000000), OutputClockComponents.ODInputModeType.CLKIN) );
             }

            return fpc;
        }
    }
}
