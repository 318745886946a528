/*
 * Checks a clock file against the checksum line at its end. VerifyChecksum copies every line
 * except the last into a temporary file, hashes that copy with FindChecksum, and compares the
 * uppercase hex digest with the text after the fixed prefix of the last line. The temporary file
 * is removed before either result is returned.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Security.Cryptography;

namespace MCUInterfaceExpanded
{
    public class ClockFileReader
    {

        protected const string COM = "# ";

        /// <summary>
        /// Hashes the whole file with SHA-1 and writes each of the 20 digest bytes as two uppercase
        /// hex digits, giving a 40-character string.
        /// </summary>
        private static string FindChecksum(string filename)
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

        // returns true if valid, false if invalid
        public static bool VerifyChecksum(string filename)
        {
            string tempFilename = string.Empty;

            tempFilename = System.IO.Path.GetTempFileName();
            FileInfo tmpFileInfo = new FileInfo(tempFilename);
            tmpFileInfo.Attributes = FileAttributes.Temporary;

            // A file with no lines is invalid.
            List<string> lines = File.ReadAllLines(filename).ToList();
            if (lines.Count == 0)
            {
                File.Delete(tempFilename);
                return false;
            }

            // The hash covers the remaining lines as WriteAllLines writes them again, each ending
            // in Environment.NewLine, so it equals the hash of the original bytes only when the
            // file's line endings and encoding match that output.
            File.WriteAllLines(tempFilename, lines.GetRange(0, lines.Count - 1).ToArray());

            string cs = FindChecksum(tempFilename);
            string csLine = lines[lines.Count - 1];

            if (File.Exists(tempFilename))
            {
                File.Delete(tempFilename);
            }

            // extracts the checksum from the last line of the file
            if (csLine.Length <= (12 + (COM.Length - 1))) return false;
            // With COM as "# " the offset is 13, the length of "# CHECKSUM = ", so for a last line
            // made of that prefix plus 40 hex digits the remainder is exactly the digest; the
            // prefix text itself is not compared.
            string csExtension = csLine.Substring(12 + (COM.Length - 1));
            return csExtension == cs;
        }
    }
}
