/*
 * Writes an FBHashTable's KeyValues array into a KeyValues XML attribute as an XmlSerializer
 * string, and reads it back from the same attribute.
 */
using System;
using System.Xml;
using Core.Models.Shared;

namespace Core.Extensions
{
    public static class FBHashTableExtensions
    {
        public static void WriteXML(this FBHashTable fBHashTable, XmlWriter Writer)
        {
            Writer.WriteAttributeString("KeyValues", StringFunctions.SerializeToString(fBHashTable.KeyValues));
        }

        public static void ReadXML(this FBHashTable fBHashTable, XmlReader Reader)
        {
            string keyValuesXml = "";
            keyValuesXml = Reader.GetAttribute("KeyValues");

            if (!string.IsNullOrEmpty(keyValuesXml))
            {
                // The serializer type comes from the current KeyValues instance, so KeyValues must
                // be set before reading.
                Type type = fBHashTable.KeyValues.GetType();
                fBHashTable.KeyValues =
                    (FBHashTable.StructKeyValue[]) StringFunctions.DeserializeFromString(keyValuesXml, type);
            }
            // The reader moves past the current node whether or not the attribute was present.
            Reader.Read();
        }
    }
}
