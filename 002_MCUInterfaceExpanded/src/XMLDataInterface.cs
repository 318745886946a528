using EncryptionClassLibrary;
using EncryptionClassLibrary.Encryption;
using System;
using System.Xml;
using System.Xml.Serialization;
using System.IO;

namespace MCUInterfaceExpanded
{
    /// <summary>
    /// This class loads chip configuration XML using one of the following methods:
    /// 1) LoadUnencryptedXMLDataFromStream(Stream fileStream)
    /// 2) LoadUnencryptedXMLDataFromFile(string fileName)
    /// 3) LoadXMLDataFromStream(Stream fileStream) - encrypted data
    /// 4) LoadXMLDataFromFile(string fileName) - encrypted data
    /// 
    /// Each of them deserializes the xml, and GetRegisterMap returns a java style
    /// HashMap class (that is a class similar to a Hashtable and ArrayList in that it can be iterated randomly or sequentially.
    /// </summary>
    public class XMLDataInterface
    {
        //holds encryption key to decrypt sensitive data.
        private const string ENCRYPTION_KEY = "<ENCRYPTION_KEY_PLACEHOLDER>";

        //This constant is needed to detect if user wants to read common data or not.
        private const string COMMON_STRING = "common";

        //XMLDataInterface uses this object while constructing xclsRegisterMap
        chipConfig _config;

        public XMLDataInterface()
        {
        }

        /// <summary>
        /// Loads unencrypted XML data from the passed stream.
        /// </summary>
        public void LoadUnencryptedXMLDataFromStream(Stream fileStream)
        {
            this._config = new chipConfig();
            // The reader is never closed here; only the stream is closed, and only when
            // deserialization succeeds.
            XmlReader XMLReader = XmlReader.Create(fileStream);
            System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(chipConfig));
            try
            {
                //Deserialize object in xml reader using serializer and convert to T - for this example it is type chipConfig
                this._config = (chipConfig)serializer.Deserialize(XMLReader);
                fileStream.Close();
            }
            catch (Exception e)
            {
                // The rethrow keeps only the message and the inner exception's text, not the
                // original type or stack trace.
                throw new Exception(e.Message + "\r\n" + e.InnerException);
            }
        }

        /// <summary>
        /// Loads unencrypted XML data from the passed file.
        /// </summary>
        public void LoadUnencryptedXMLDataFromFile(string fileName)
        {
            // The StreamReader is closed only through XMLReader.Close on success; if Deserialize
            // throws, the file may stay open until collection.
            TextReader textReader = new StreamReader(fileName);
            this._config = new chipConfig();
            XmlReader XMLReader = XmlReader.Create(textReader);
            XmlSerializer serializer = new XmlSerializer(typeof(chipConfig));
            try
            {
                //Deserialize object in xml reader using serializer and convert to T - for this example it is type chipConfig
                this._config = (chipConfig)serializer.Deserialize(XMLReader);
                XMLReader.Close();
            }
            catch (Exception e)
            {
                throw new Exception(e.Message + "\r\n" + e.InnerException);
            }
        }

        /// <summary>
        /// Decrypts passed data & assigns it to this_config.
        /// </summary>
        public void LoadXMLDataFromStream(Stream fileStream)
        {
            EncryptionClassLibrary.Encryption.Symmetric encryptVar = new EncryptionClassLibrary.Encryption.Symmetric(EncryptionClassLibrary.Encryption.Symmetric.Provider.TripleDES, true);
            Data data = new Data(ENCRYPTION_KEY);
            //create an array of bytes so we can insert into Data object.
            Bytes getBytes = new Bytes();
            // Bytes.open reads the whole stream into memory and then closes it, so the caller's
            // stream cannot be used after this call.
            getBytes.open(fileStream);
            Data encryptedData = new Data(getBytes.bytes);
            // TripleDES decryption with the fixed key; a wrong key or damaged file throws here,
            // outside the try block, so the error is not rewrapped.
            Data dataVar = encryptVar.Decrypt(encryptedData, data);
            string xml = (string)dataVar.ToString();
            XmlReader XMLReader = XmlReader.Create(new StringReader(xml));
            XmlSerializer serializer = new XmlSerializer(typeof(chipConfig));
            try
            {
                //Deserialize object in xml reader using serializer and convert to T - for this example it is type chipConfig
                this._config = (chipConfig)serializer.Deserialize(XMLReader);
                XMLReader.Close();
            }
            catch (Exception e)
            {
                throw new Exception(e.Message + "\r\n" + e.InnerException);
            }
        }

        /// <summary>
        /// Decrypts passed data & assigns it to this_config. 
        /// </summary>
        public void LoadXMLDataFromFile(string fileName)
        {
            //create Symmetric object which uses TripleDES algorithm to get a secret key here.
            EncryptionClassLibrary.Encryption.Symmetric encryptVar = new EncryptionClassLibrary.Encryption.Symmetric(EncryptionClassLibrary.Encryption.Symmetric.Provider.TripleDES, true);
            Data data = new Data(ENCRYPTION_KEY);
            //create an array of bytes so we can insert into Data object.
            Bytes getBytes = new Bytes();
            getBytes.open(fileName);
            Data encryptedData = new Data(getBytes.bytes);
            Data dataVar = encryptVar.Decrypt(encryptedData, data);
            string xml = (string)dataVar.ToString();
            XmlReader XMLReader = XmlReader.Create(new StringReader(xml));
            XmlSerializer serializer = new XmlSerializer(typeof(chipConfig));
            try
            {
                //Deserialize object in xml reader using serializer and convert to T - for this example it is type chipConfig
                this._config = (chipConfig)serializer.Deserialize(XMLReader);
                XMLReader.Close();
            }
            catch (Exception e)
            {
                throw new Exception(e.Message + "\r\n" + e.InnerException);
            }
        }

        /// <summary>
        /// Retrieves register map/&lt;PartNumber&gt; section from XMLData.
        /// </summary>
        /// <param name="chipType">e.g. "si1012", "si1132", &lt;PartNumber&gt;</param>
        /// <returns>retxclsMap</returns>
        public HashedArrayList GetRegisterMap(string chipType)
        {
            // Stays empty if no group matches chipType or the matching groups have no settings, so
            // callers get an empty map rather than null.
            HashedArrayList retxclsMap = new HashedArrayList();
            Boolean bolRightChip = false;
            //Loop through parsed array list and contruct register map with its constituent arraylist parts.
            for (int i = 0; i < this._config.group.Length; i++)
            {
                // Case-insensitive match on the part name, e.g. "Si1132" matches "si1132"; this
                // throws if _config was never loaded or a group has no chip.
                bolRightChip = (this._config.group[i].chip.ToString().ToLower() == chipType.ToLower());
                if (bolRightChip)
                {
                    //Store register map items in retxclsMap
                    //Only read items that are non-empty
                    if (this._config.group[i].regMap.Length > 0)
                    {
                        chipConfigGroupSetting[] regMaps = this._config.group[i].regMap;
                        for (int index = 0; index < regMaps.Length; index++)
                        {
                            // Keys are lowercased, so names differing only in case count as
                            // duplicates and the first one in file order wins.
                            if (retxclsMap.ContainsKey(regMaps[index].name.ToLower()))
                            {
                                continue;
                            }
                            retxclsMap.Add(regMaps[index].name.ToLower(), regMaps[index]);
                        }
                        // Returning here keeps the settings in file order, which is the order
                        // GetValueByIndex yields them.
                        return retxclsMap;
                    }
                }
            }
            return retxclsMap;
        }
    }
}
