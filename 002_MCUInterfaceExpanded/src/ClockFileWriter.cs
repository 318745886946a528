/*
 * Builds the text of a clock file in a StringBuilder and hands it out as ASCII bytes, or writes it
 * to a StreamWriter on Close. Callers append a header, sections framed by begin and end markers,
 * comment lines prefixed with COM, frequency lines and register lines, in the order they should
 * appear; nothing reaches the writer until Close. A checksum can be added in memory with
 * AppendChecksum or, after Close has saved the file, with WriteChecksum, whose line has the form
 * ClockFileReader.VerifyChecksum reads when COM is "# ".
 */
using System;
using System.Text;
using System.IO;
using System.Security.Cryptography;
using System.Globalization;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// This class provides and easy way to interact with a clock file.
    /// </summary>
    public abstract class ClockFileWriter
    {
        public const string BEGIN_HEADER = "#BEGIN_HEADER\r\n";
        public const string BEGIN_PROFILE = "#BEGIN_PROFILE\r\n";
        public const string BEGIN_INPUT = "#BEGIN_INPUT\r\n";
        public const string BEGIN_PLL = "#BEGIN_PLL\r\n";
        public const string BEGIN_OUTPUT = "#OUTPUT\r\n";
        public const string BEGIN_REG_MAP = "#REGISTER_MAP\r\n";
        public const string BEGIN_CONTROL = "#CONTROL_FIELD\r\n";

        public const string END_HEADER = "#END_HEADER\r\n";
        public const string END_PROFILE = "#END_PROFILE\r\n";
        public const string END_INPUT = "#END_INPUT\r\n";
        public const string END_PLL = "#END_PLL\r\n";
        public const string END_OUTPUT = "#END_OUTPUT\r\n";
        public const string END_REG_MAP = "#END_REGISTER_MAP\r\n";
        public const string END_CONTROL = "#END_CONTROL_FIELD\r\n";

        public const string FILE_VERSION_NUMBER = "3";

        /// <summary>
        /// Prefix put before every comment line; WriteHeader reads its first character, so an empty
        /// value makes WriteHeader throw.
        /// </summary>
        public string COM = "# ";

        /// <summary>
        /// Destination for the buffered text; it stays null with the parameterless and
        /// StringBuilder constructors, and then Close writes nothing.
        /// </summary>
        protected StreamWriter _sw;
        /// <summary>
        /// Accumulates all output; with the StringBuilder constructor it is the caller's own
        /// builder, so the caller sees the text as it is appended.
        /// </summary>
        protected StringBuilder _sb;

        protected ClockFileWriter()
        {
            _sb = new StringBuilder();
        }

        /// <summary>
        /// Opens the file for writing at construction, but the content is written only when Close
        /// runs.
        /// </summary>
        protected ClockFileWriter(string fileName)
        {
            _sb = new StringBuilder();
            _sw = new StreamWriter(fileName);
        }

        protected ClockFileWriter(StreamWriter sw)
        {
            _sb = new StringBuilder();
            _sw = sw;
        }

        protected ClockFileWriter(MemoryStream ms)
        {
            _sb = new StringBuilder();
            _sw = new StreamWriter(ms);
        }

        protected ClockFileWriter(StringBuilder sb)
        {
            _sb = sb;
        }

        public void SetCommentFlag(string comments)
        {
            COM = comments;
        }
 
        public void WriteHeader(string softwarePkgName, string releaseNumber, string releaseDate, string chipType, bool fornvm)
        {
            const string DATE_FORMAT = "dddd, MMMM dd, yyyy";
            const string TIME_FORMAT = @"h:mm tt";

            // Section markers already begin with '#', so COM is put in front only when it is some
            // other prefix, e.g. "; " gives "; #BEGIN_HEADER".
            if (COM[0] != '#')
                _sb.Append(COM + BEGIN_HEADER);
            else
                _sb.Append(BEGIN_HEADER);

            // The invariant culture keeps month and day names in English: weekday, month name,
            // two-digit day and four-digit year, then 12-hour time with AM or PM.
            _sb.AppendLine(COM + "Date = " + DateTime.Now.ToString(DATE_FORMAT, CultureInfo.InvariantCulture) + " " + DateTime.Now.ToString(TIME_FORMAT, CultureInfo.InvariantCulture));

            if (fornvm == true)
                _sb.AppendLine(COM + "File version = NVM " + FILE_VERSION_NUMBER);
            else
                _sb.AppendLine(COM + "File version = " + FILE_VERSION_NUMBER);

            _sb.AppendLine(COM + "Software Name = " + softwarePkgName);
            _sb.AppendLine(COM + "Software version = " + releaseNumber);
            _sb.AppendLine(COM + "Software date = " + releaseDate);

            //chip family, the last character in chip type enum indicates revision or the size of EEPROM, take it out
            if (chipType.Length == 7)
                _sb.AppendLine(COM + "Chip = " + chipType.Substring(0, chipType.Length - 1));
            else if (chipType.Length > 7)
                _sb.AppendLine(COM + "Chip = " + chipType.Substring(0, 7));
            else
                _sb.AppendLine(COM + "Chip = " + chipType);

            //for specific chip version
            _sb.AppendLine(COM + "Part Number = " + chipType);

            if (COM[0] != '#')
                _sb.Append(COM + END_HEADER);
            else
                _sb.Append(END_HEADER);
        }

        public void WriteFrequencyMHz(double frequencyHz)
        {
            WriteFrequencyMHz("Frequency", frequencyHz);
        }

        public void WriteFrequencyMHz(string name, double frequencyHz)
        {
            // Divides by one million and keeps six decimals, e.g. 156250000 Hz gives "156.250000";
            // no culture is passed, so the decimal separator follows the current culture.
            _sb.AppendLine(COM + name + " (MHz): " + String.Format("{0:0.000000}", frequencyHz / 1e6));
        }

        public void WriteComment(string comment)
        {
            _sb.AppendLine(COM + comment);
        }

        public void WriteLine(string line)
        {
            _sb.AppendLine(line);
        }

        public void WriteRegister(byte addr, byte data)
        {
            // The address is in decimal, right-aligned to three places, and the data is two
            // uppercase hex digits with an h suffix, e.g. address 5 and data 0x0A give "  5,0Ah".
            _sb.AppendLine(addr.ToString().PadLeft(3, ' ') + "," + data.ToString("X").PadLeft(2, '0') + "h");
        }

        /// <summary>
        /// Marker constants already end in "\r\n", so the marker methods use Append rather than
        /// AppendLine.
        /// </summary>
        public void WriteBeginRegMap()
        {
            _sb.Append(ClockFileWriter.BEGIN_REG_MAP);
        }
        
        public void WriteEndRegMap()
        {
            _sb.Append(ClockFileWriter.END_REG_MAP);
        }

        public void WriteBeginControlField()
        {
            _sb.Append(ClockFileWriter.BEGIN_CONTROL);
        }

        public void WriteEndControlField()
        {
            _sb.Append(ClockFileWriter.END_CONTROL);
        }

        public void WriteBeginProfile(string name)
        {
            _sb.Append(ClockFileWriter.BEGIN_PROFILE);
            _sb.AppendLine(COM + "Name: " + name);
        }

        public void WriteEndProfile()
        {
            _sb.Append(ClockFileWriter.END_PROFILE);
        }

        /// <summary>
        /// Each begin method writes its marker, then a Name comment and a "Frequency (MHz)" line;
        /// nothing pairs begin and end calls, so the caller must add the matching end method.
        /// </summary>
        public void WriteBeginPLL(string name, double frequencyHz)
        {
            _sb.Append(ClockFileWriter.BEGIN_PLL);
            _sb.AppendLine(COM + "Name: " + name);
            WriteFrequencyMHz(frequencyHz);
        }

        public void WriteEndPLL()
        {
            _sb.Append(ClockFileWriter.END_PLL);
        }

        public void WriteBeginInput(string name, string channel, double frequencyHz)
        {
            _sb.Append(ClockFileWriter.BEGIN_INPUT);
            _sb.AppendLine(COM + "Name: " + name);
            _sb.AppendLine(COM + "Channel: " + channel);
            WriteFrequencyMHz(frequencyHz);
        }

        public void WriteEndInput()
        {
            _sb.Append(ClockFileWriter.END_INPUT);
        }
        
        public void WriteBeginOutput(string name, string channel, double frequencyHz)
        {
            // The opening marker is "#OUTPUT", while WriteEndOutput writes "#END_OUTPUT".
            _sb.Append(BEGIN_OUTPUT);
            _sb.AppendLine(COM + "Name: " + name);
            _sb.AppendLine(COM + "Channel: " + channel);
            WriteFrequencyMHz(frequencyHz);
        }
        
        public void WriteEndOutput()
        {
            _sb.Append(ClockFileWriter.END_OUTPUT);
        }

        public byte[] GetBytes()
        {
            // ASCIIEncoding replaces characters outside 7-bit ASCII with '?', so such characters
            // are not kept in the returned bytes.
            ASCIIEncoding asb = new ASCIIEncoding();
            byte[] bytes = asb.GetBytes(_sb.ToString());
            return bytes;
        }  
        
        /// <summary>
        /// Writes the whole buffer at once and flushes it; the finally block closes the writer even
        /// if writing fails, which also closes a writer or stream passed in by the caller.
        /// </summary>
        public void Close()
        {
            if (_sw != null)
            {
                try
                {
                    _sw.Write(_sb.ToString());
                    _sw.Flush();
                }
                finally
                {
                    _sw.Close();
                }
            }
        }


        /// <summary>
        /// Same SHA-1 to uppercase hex routine as in ClockFileReader, applied here to the saved
        /// file.
        /// </summary>
        private string FindChecksum(string filename)
        {
            StringBuilder sb;
            using (FileStream fileCheck = new FileStream(filename, System.IO.FileMode.Open))
            {
                using (SHA1Managed sha1 = new SHA1Managed())
                {
                    byte[] hash = sha1.ComputeHash(fileCheck);

                    sb = new StringBuilder(hash.Length);

                    foreach (Byte b in hash)
                    {
                        sb.AppendFormat("{0:X2}", b);
                    }
                }
                fileCheck.Close();
            }

            return sb.ToString();
        }

        /// <summary>
        /// Hashes the ASCII bytes of everything buffered so far, then appends COM, "CHECKSUM = "
        /// and 40 hex digits with no line break; text added afterwards is not covered by the hash.
        /// </summary>
        public void AppendChecksum()
        {
            using (SHA1Managed sha1 = new SHA1Managed())
            {
                byte[] hash = sha1.ComputeHash(GetBytes());

                _sb.Append(COM + "CHECKSUM = ");

                foreach (Byte b in hash)
                {
                    _sb.AppendFormat("{0:X2}", b);
                }
            }

        }
        /// <summary>
        /// Appends the checksum of the saved file to the file.
        /// </summary>
        /// <param name="filename"></param>
        public void WriteChecksum(string filename)
        {

            // The digest is taken before the line is appended, so it covers exactly the saved
            // content that ClockFileReader later writes again from all lines but the last.
            string checksumValue = FindChecksum(filename);

            using (StreamWriter sw = File.AppendText(filename))
            {
                sw.WriteLine(COM + "CHECKSUM = " + checksumValue);
                sw.Flush();
                sw.Close();
            }
        }

        /// <summary>
        /// Delegates to ClockFileReader, which assumes the "# " prefix whatever COM holds in this
        /// instance.
        /// </summary>
        public bool VerifyChecksum(string filename)
        {
            return ClockFileReader.VerifyChecksum(filename);
        }
    }

}
