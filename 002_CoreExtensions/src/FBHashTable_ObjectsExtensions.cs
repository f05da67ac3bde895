/*
 * Stores an FBHashTable_Objects' KeyValues array as a serialized string in the KeyValues XML
 * attribute, and restores it from that attribute before moving the reader on. The write side
 * checks its arguments first. The read side leaves the array unchanged when the attribute is
 * missing or blank.
 */
using System;
using System.Xml;
using Core.Models.Shared;

namespace Core.Extensions
{
    public static class FBHashTable_ObjectsExtensions
    {
        public static void WriteXML(this FBHashTable_Objects fBHashTable, XmlWriter Writer)
        {
            // Writing checks both arguments up front and throws ArgumentNullException naming the
            // one that is null, before anything is written.
            if (fBHashTable == null)
            {
                throw new ArgumentNullException("fBHashTable");
            }

            if (Writer == null)
            {
                throw new ArgumentNullException("Writer");
            }

            Writer.WriteAttributeString("KeyValues",
                StringFunctions.SerializeToString(fBHashTable.KeyValues));
        }

        public static void ReadXML(this FBHashTable_Objects fBHashTable, XmlReader Reader)
        {
            string keyValuesXml = "";
            keyValuesXml = Reader.GetAttribute("KeyValues");

            // An attribute holding only whitespace is treated like a missing one and leaves
            // KeyValues unchanged.
            if (!string.IsNullOrWhiteSpace(keyValuesXml))
            {
                // The serializer type is taken from the existing KeyValues instance, so KeyValues
                // must already be non-null.
                Type type = fBHashTable.KeyValues.GetType();
                    fBHashTable.KeyValues =
                        (FBHashTable_Objects.StructKeyValue[]) StringFunctions.DeserializeFromString(keyValuesXml, type);
            }
            Reader.Read();
        }
    }
}
