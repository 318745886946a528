using System;

namespace MCUInterfaceExpanded
{
    // This exception can log itself to the log file.
    public class LoggableException : Exception
    {
        public LoggableException() : base() { }
        public LoggableException(string message) : base(message) { }

        /// <summary>
        /// Writes Message followed by StackTrace through StatusLogFile, so nothing is written
        /// unless logging is enabled and a file name is set.
        /// </summary>
        public void Log()
        {
            StatusLogFile.WriteLine(this);
        }

    }

}
