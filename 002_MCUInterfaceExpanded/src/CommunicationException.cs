/*
 * An exception that carries an optional integer status code next to its message, read back through
 * Status.
 */
namespace MCUInterfaceExpanded
{
    public class CommunicationException : LoggableException
    {
        int _status = 0;
        public CommunicationException()
        {
            this._status = 0;
        }
        public CommunicationException(int status)
            : base()
        {
            this._status = status;
        }

        /// <summary>
        /// No status is given here, so Status reports the field's initial value of zero.
        /// </summary>
        public CommunicationException(string message) : base(message) { }

        public CommunicationException(int status, string message) : base(message)
        {
            this._status = status;
        }

        public int Status { get { return this._status; } }
    }
}
