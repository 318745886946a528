/*
 * Appends timestamped lines to a text log through shared static state: a file name and an on/off
 * flag. Every write method returns at once unless SetLogFileName has given a non-empty name and
 * EnableLogging is true, so callers set both before logging. Each call opens the file in append
 * mode, writes one line and closes it again, so no handle stays open between calls. IO failures
 * are printed to the console instead of being thrown. ClearLogFile empties the same file under the
 * same two conditions.
 */
using System;
using System.IO;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// The StatusLogFile is a class to log errors, status messages during automated testing.
    /// </summary>
    public class StatusLogFile
    {
        /// <summary>
        /// Empty by default, which keeps logging off even when EnableLogging is true.
        /// </summary>
        private static string LogFileName = "";
        public static bool EnableLogging = false;

        /// <summary>
        /// A null name throws, but an empty string is accepted and switches logging back off.
        /// </summary>
        public static void SetLogFileName(string fileName)
        {
            if (fileName != null)
                LogFileName = fileName;
            else
                throw new ArgumentException("The file name for the log text file is not valid.");
        }

        public static void WriteLine(string message)
        {
            StreamWriter textWriter = null;
            DateTime currentDateTime = DateTime.Now;

            if (LogFileName.Length == 0 || !EnableLogging)
                return;

            try
            {
                // The file is created if it is missing, and closing it after every line pushes
                // each entry to disk right away.
                textWriter = new StreamWriter(LogFileName, true); // true ~ append
                textWriter.WriteLine(currentDateTime.ToShortDateString() + " " + currentDateTime.ToLongTimeString() + "," + message);
            }
            catch (IOException ex)
            {
                // Only IOException is caught here; other exception types raised while opening the
                // file reach the caller.
                System.Console.WriteLine("Cannot write the log file: " + ex.Message);
            }
            finally
            {
                if (textWriter != null)
                {
                    textWriter.Close();
                }
            }
        }

        public static void WriteLine(Exception ex)
        {
            StreamWriter textWriter = null;
            DateTime currentDateTime = DateTime.Now;

            if (LogFileName.Length == 0 || !EnableLogging)
                return;

            try
            {
                textWriter = new StreamWriter(LogFileName, true); // true ~ append
                // The message and stack trace are joined with no separator, and an exception that
                // was never thrown has a null StackTrace, which adds nothing.
                textWriter.WriteLine(currentDateTime.ToShortDateString() + " " + currentDateTime.ToLongTimeString() + "," + ex.Message + ex.StackTrace);
            }
            catch (IOException e)
            {
                System.Console.WriteLine("Cannot write the log file: " + e.Message);
            }
            finally
            {
                if (textWriter != null)
                {
                    textWriter.Close();
                }
            }
        }

        public static void WriteLine(string commandType, byte[] packet)
        {
            StreamWriter textWriter = null;
            DateTime currentDateTime = DateTime.Now;

            if (LogFileName.Length == 0 || !EnableLogging)
                return;

            try
            {
                textWriter = new StreamWriter(LogFileName, true); // true ~ append
                textWriter.Write(currentDateTime.ToShortDateString() + " " + currentDateTime.ToLongTimeString() + ",Command " + commandType + ": ");
                // Each byte is written as at least two uppercase hex digits and a space, so the
                // packet {0x20, 0x0A} logs as "20 0A ".
                for (int i = 0; i < packet.Length; i++)
                    textWriter.Write(packet[i].ToString("X").PadLeft(2, '0') + " ");
                textWriter.WriteLine();
            }
            catch (IOException ex)
            {
                System.Console.WriteLine("Cannot write the log file: " + ex.Message);
            }
            finally
            {
                if (textWriter != null)
                {
                    textWriter.Close();
                }
            }
        }

        public static void ClearLogFile()
        {
            StreamWriter textWriter = null;

            if (LogFileName.Length == 0 || !EnableLogging)
                return;

            try
            {
                // Opening with append set to false truncates the file to zero length, and the
                // empty write leaves it empty.
                textWriter = new StreamWriter(LogFileName, false); // false ~ overwrite
                textWriter.Write("");
            }
            catch (IOException ex)
            {
                System.Console.WriteLine("Cannot write the log file: " + ex.Message);
            }
            finally
            {
                if (textWriter != null)
                {
                    textWriter.Close();
                }
            }
        }
    }

}
