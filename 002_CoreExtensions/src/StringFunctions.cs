/*
 * Converts objects to and from XML text with XmlSerializer. Writing is keyed by the object's
 * runtime type and reading by a type the caller gives. SerializeToString writes into a memory
 * stream and decodes the bytes as text, and DeserializeFromString reads such text back.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Core.Extensions
{
    public static class StringFunctions
    {
        /// <summary>
        /// The bytes are decoded as UTF-8, matching the encoding the serializer writes.
        /// </summary>
        public static string SerializeToString(object obj)
        {
            var encoding = new UTF8Encoding();
            var bytes = Serialize(obj);
            return encoding.GetString(bytes);
        }

        public static byte[] Serialize(object obj)
        {
            using (var memoryStream = new MemoryStream())
            {
                // The serializer is built from the object's runtime type, so a null obj throws
                // here.
                var writer = new XmlSerializer(obj.GetType());
                writer.Serialize(memoryStream, obj);
                // ToArray copies the buffer before the stream is disposed.
                return memoryStream.ToArray();
            }
        }

        public static object DeserializeFromString(string Text, Type type)
        {
            // Any failure, including malformed XML or a type mismatch, yields null rather than an
            // exception.
            try
            {
                XmlSerializer mySerializer = new XmlSerializer(type);
                using (XmlTextReader r = new XmlTextReader(new StringReader(Text)))
                {
                    // With normalization off, values are not whitespace-normalized, and any DTD in
                    // the input makes the read fail.
                    r.Normalization = false;
                    r.DtdProcessing = DtdProcessing.Prohibit;
                    return mySerializer.Deserialize(r);
                }
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
