/*
 * Converts objects to and from XML with XmlSerializer, as plain XML text or as base64 of the
 * serialized bytes. GetXmlForObject pairs with GetObjectFromXml, and GetXmlStringForObject with
 * GetObjectFromXmlString. The two writers and the base64 reader turn any exception into an empty
 * string or null, while GetObjectFromXml lets exceptions reach the caller.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace CommonHelper.Helper
{
    public class SerializerFunctions
    {
        /// <summary>
        /// Writes through a StringWriter, so the XML declaration names UTF-16; any error gives an
        /// empty string.
        /// </summary>
        public static string GetXmlForObject(Type typeOfData, object data)
        {
           string ret = string.Empty;
           StringWriter textWriter = null;
           try
           {
              textWriter = new StringWriter();
              XmlSerializer xmlSerial = new XmlSerializer(typeOfData);
              xmlSerial.Serialize(textWriter, data);

              ret = textWriter.ToString();
           }
            catch (Exception)
            {
                ret = string.Empty;
            }
            finally
           {
              if (textWriter != null)
              {
                 textWriter.Close();
              }
              textWriter = null;
           }
           return ret;
        }
        /// <summary>
        /// Serializes to bytes and base64-encodes them; GetObjectFromXmlString decodes them back.
        /// </summary>
        public static string GetXmlStringForObject(Type typeOfData, object data)
        {
           string ret = string.Empty;
          MemoryStream mStream = null;
          try
          {
             mStream = new MemoryStream();
             XmlSerializer xmlSerial = new XmlSerializer(typeOfData);
              
              xmlSerial.Serialize(mStream, data);

             ret =  Convert.ToBase64String(mStream.ToArray());
          }
           catch (Exception)
           {
               ret = string.Empty;
           }
           finally
          {
             if (mStream != null)
             {
                mStream.Close();
             }
             mStream = null;
          }
          return ret;
        }
        public static object GetObjectFromXmlString(Type typeOfData, string xmlData)
        {
          object ret = null;
          MemoryStream mStream = null;
          try
          {
             mStream = new MemoryStream();
             // Null or empty input gives a new instance from the parameterless constructor, not
             // null; a type without one throws, and the catch turns that into null.
             if (string.IsNullOrEmpty(xmlData))
             {
                return Activator.CreateInstance(typeOfData);
             }
             mStream = new MemoryStream(Convert.FromBase64String(xmlData));
             XmlSerializer xmlSerial = new XmlSerializer(typeOfData);
             XmlReaderSettings settings = new XmlReaderSettings();
             // DTDs are refused and no resolver is set, so a document with a DOCTYPE fails to
             // parse and the method returns null.
             settings.DtdProcessing = DtdProcessing.Prohibit;
             settings.XmlResolver = null;
             using (XmlReader reader = XmlReader.Create(mStream, settings))
             {
                ret = xmlSerial.Deserialize(reader);
             }
          }
           catch (Exception)
           {
               ret = null;
           }
           finally
          {
             if (mStream != null)
             {
                mStream.Close();
             }
             mStream = null;
          }
          return ret;
        }

        /// <summary>
        /// Parses plain XML text with the same reader settings but no catch: malformed XML, a
        /// DOCTYPE or a null string throws to the caller.
        /// </summary>
        public static object GetObjectFromXml(Type typeOfData, string xml)
        {
            object ret = null;
            XmlSerializer xmlSerial = new XmlSerializer(typeOfData);

            using (TextReader rd = new StringReader(xml))
            {
                XmlReaderSettings settings = new XmlReaderSettings();
                settings.DtdProcessing = DtdProcessing.Prohibit;
                settings.XmlResolver = null;
                using (XmlReader reader = XmlReader.Create(rd, settings))
                {
                    ret = xmlSerial.Deserialize(reader);
                }
            }
            return ret;
        }
    
    }
}
