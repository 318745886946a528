/*
 * Holds one byte array that open fills with the whole content of a file or stream and save writes
 * back to a file, replacing any file already there; the array can also be read or replaced
 * directly through bytes.
 */
using System;
using System.IO;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// This class is a wrapper object that contains a byte array along with some useful I/O methods to
    /// read and write byte array from a file.
    /// </summary>
    [Serializable()]
    public class Bytes
    {
        byte[] m_bytes;

        public Bytes()
        {
        }

        public byte[] bytes
        {
            get { return (m_bytes); }
            set { m_bytes = value; }
        }

        public void open(string pathname)
        {
            FileStream fs = null;
            try
            {
                fs = new FileStream(pathname, FileMode.Open);
                // The buffer is sized from the stream's Length so the content is read with a
                // single Read call, which means the stream must report its length.
                m_bytes = new byte[fs.Length];
                fs.Read(m_bytes, 0, (int)fs.Length);
            }
            finally
            {
                if (fs != null)
                    fs.Close();
            }
        }

        public void open(Stream fs)
        {
            try
            {
                m_bytes = new byte[fs.Length];
                fs.Read(m_bytes, 0, (int)fs.Length);
            }
            finally
            {
                // The stream passed in is closed here even though the caller opened it, so it
                // cannot be used after this call returns.
                if (fs != null)
                    fs.Close();
            }
        }

        public void save(string pathname)
        {
            FileStream fs = null;
            try
            {
                fs = new FileStream(pathname, FileMode.Create);
                // The array must be set before saving, because a null array throws at Length.
                fs.Write(m_bytes, 0, m_bytes.Length);
            }
            finally
            {
                if (fs != null)
                    fs.Close();
            }
        }
    }
}
