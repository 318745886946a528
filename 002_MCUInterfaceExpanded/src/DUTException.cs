namespace MCUInterfaceExpanded
{
    /// <summary>
    /// The DUTException class is an exception that is seperated 
    /// from the CommunicationException class for ease of differentiation.
    /// </summary>
    public class DUTException : LoggableException
    {
        /// <summary>
        /// Adds no members of its own; the type exists so catch blocks can tell DUT failures apart
        /// from other loggable errors.
        /// </summary>
        public DUTException() : base() { }
        public DUTException(string message) : base(message) { }
    }
}
