/*
 * Pins model behaviour through assertions. FBHashTable writes its entries inside an XML element
 * the caller opens and reads them back. Its indexer matches keys by exact case, while IndexOf
 * ignores case. FBHashTable_Objects matches keys in any case on set, get and remove. Field formats
 * numbers by rounding or truncating and treats equal bounds as no bounds. A stored SyncType number
 * keeps its name. The formatting test sets the thread's current culture to invariant before it
 * builds any expected string.
 */
using System.Globalization;
using System.IO;
using System.Xml;
using Core.Extensions;
using Core.Extensions.Models;
using Core.Models;
using Core.Models.Enums;
using Core.Models.Shared;
using Xunit;

namespace Core.Tests
{
    // FBHashTable, Field and SyncType rules of Core.Models with the extensions of Core.Extensions.
    public class ModelTests
    {
        [Fact]
        public void HashTableKeepsItsEntriesThroughXml()
        {
            var table = new FBHashTable();
            table["Name"] = "a";
            table[3] = "b";
            var text = new StringWriter();
            // WriteXML writes only the entries, so the test opens and closes the enclosing "T"
            // element itself. ReadXML is then given a reader positioned on that same element.
            using (var w = XmlWriter.Create(text))
            {
                w.WriteStartElement("T");
                table.WriteXML(w);
                w.WriteEndElement();
            }
            var back = new FBHashTable();
            using (var r = XmlReader.Create(new StringReader(text.ToString())))
            {
                // XmlWriter.Create emits an XML declaration by default, and MoveToContent skips it
                // so the reader sits on the "T" element before ReadXML starts.
                r.MoveToContent();
                back.ReadXML(r);
            }
            // A string key and an int key must both survive the round trip as separate entries.
            Assert.Equal(2, back.Count());
            Assert.Equal("a", back["Name"]);
            Assert.Equal("b", back[3]);
        }

        [Fact]
        public void HashTableLookupRules()
        {
            var table = new FBHashTable();
            table["Name"] = "a";
            // A second set on the same key replaces the value rather than adding an entry, so
            // Count stays 1.
            table["Name"] = "c";
            Assert.Equal(1, table.Count());
            Assert.Equal("c", table["Name"]);
            // A missing key, whether it differs only in case or is an unused int, reads as an
            // empty string rather than throwing.
            Assert.Equal("", table["NAME"]);
            Assert.Equal("", table[1]);
            // IndexOf matches "NAME" to the stored "Name", returning 1 for the single entry and 0
            // for an absent key.
            Assert.Equal(1, table.IndexOf("NAME"));
            Assert.Equal(0, table.IndexOf("Other"));
        }

        [Fact]
        public void ObjectTableSetAndRemoveFindKeysAsGetValueDoes()
        {
            var table = new FBHashTable_Objects();
            table["Name"] = "a";
            // Setting "NAME" after "Name" must change what a lookup by "Name" returns, so set and
            // get find keys the same way.
            table["NAME"] = "b";
            Assert.Equal("b", table["Name"]);
            table[0] = "zero";
            table.SetValue(5L, "long");
            Assert.True(table.Remove(5L));
            Assert.True(table.Remove("Name"));
            Assert.Equal(2, table.Count());
            Assert.Equal("zero", table[0]);
        }

        [Fact]
        public void NumberFormattingRoundsOrTruncates()
        {
            // Setting the current culture keeps the expected dot-separated strings independent of
            // the machine's culture wherever the current culture rather than the passed one is
            // read.
            CultureInfo.CurrentCulture = CultureInfo.InvariantCulture;
            var field = new Field { DecimalDigits = 2, DisplayLeadingZero = true, LabelCharacter = "$", TrailingLabelCharacter = "%" };
            // With two decimal digits, 1234.567 rounds to 1234.57, and the display form wraps it
            // in the leading "$" and trailing "%".
            Assert.Equal("$1234.57%", field.ApplyNumberFormatingForDisplay("1234.567", CultureInfo.InvariantCulture));
            field.DecimalRounding = (int)DecimalRounding.Truncate;
            Assert.Equal("$1234.56%", field.ApplyNumberFormatingForDisplay("1234.567", CultureInfo.InvariantCulture));
            // The non-display form reads the parentheses as a minus sign, truncates 2.349 to 2.34
            // and adds neither label.
            Assert.Equal("-2.34", field.ApplyNumberFormating("(2.349)", CultureInfo.InvariantCulture));
            field.DisplayLeadingZero = false;
            field.LabelCharacter = field.TrailingLabelCharacter = "";
            // Without a leading zero, 0.5 shows as ".50", still padded to two digits.
            Assert.Equal(".50", field.ApplyNumberFormatingForDisplay("0.5", CultureInfo.InvariantCulture));
        }

        [Fact]
        public void ValueBoundsAreInclusiveAndEqualBoundsMeanNone()
        {
            var field = new Field { MinimumValue = 1, MaximumValue = 10 };
            // The maximum is inclusive: 10 passes while 10.01 fails.
            Assert.True(field.ValidValueEntered(10));
            Assert.False(field.ValidValueEntered(10.01m));
            field.MaximumValue = 1;
            // Once minimum and maximum are both 1, any value passes, even -5.
            Assert.True(field.ValidValueEntered(-5));
        }

        [Fact]
        public void StoredSyncNumberReadsBackAsItsOwnKind()
        {
            // Casting the stored number checks that reordering or inserting enum members has not
            // changed which name 23 reads back as.
            Assert.Equal("SubDividerClipboard", ((SyncType)23).ToString());
            Assert.Equal("FileCopyRelationshipGroups", SyncType.FileCopyRelationshipGroups.ToString());
        }
    }
}
