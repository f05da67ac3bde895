/*
 * Checks DiagramXml, which turns diagram items and connections into one XML string and reads them
 * back. Item and Link build sample data: items with fractional positions and markup as content,
 * and a connection carrying properties and a checklist entry. Each test writes, reads back into
 * two out lists and compares fields. Reading drops a connection whose sink item is absent and
 * throws FormatException for text that is not a diagram.
 */
using System;
using System.Collections.Generic;
using DiagramDesigner;
using Xunit;

namespace DiagramDesigner.Tests
{
    public class DiagramXmlTests
    {
        static DiagramItemData Item(Guid id, double left)
        {
            // Content is itself XML markup held as text, so the round trip checks that it comes
            // back as the same string rather than as nested elements.
            return new DiagramItemData { ID = id, IDCode = "STEP" + left, Left = left, Top = 12.5, Width = 140, Height = 70, ZIndex = 1, Content = "<StandardStep TitleText=\"Review\" />" };
        }

        static DiagramConnectionData Link(Guid source, Guid sink)
        {
            DiagramConnectionData c = new DiagramConnectionData { ID = Guid.NewGuid(), SourceID = source, SourceConnector = "Right", SinkID = sink, SinkConnector = "Left", ZIndex = 3 };
            c.Properties["LabelText"] = "Approve";
            // A property value with commas and empty segments must come back character for
            // character.
            c.Properties["UserPickListFilter"] = ",3,,G7,";
            c.Checklist.Add(new ChecklistTemp { Name = "Signed", Description = "Form signed", Order = 2, Required = true });
            return c;
        }

        [Fact]
        public void DiagramSurvivesWriteAndRead()
        {
            Guid a = Guid.NewGuid(), b = Guid.NewGuid();
            DiagramConnectionData link = Link(a, b);
            string xml = DiagramXml.Write(new[] { Item(a, 10), Item(b, 300.25) }, new[] { link });

            List<DiagramItemData> items;
            List<DiagramConnectionData> connections;
            DiagramXml.Read(xml, out items, out connections);

            Assert.Equal(2, items.Count);
            // Items come back in the order they were written, so index 1 is the second item.
            Assert.Equal(b, items[1].ID);
            Assert.Equal("STEP300.25", items[1].IDCode);
            // Exact equality on 300.25 requires positions to round-trip as doubles without loss.
            Assert.Equal(300.25, items[1].Left);
            Assert.Equal(12.5, items[1].Top);
            Assert.Equal("<StandardStep TitleText=\"Review\" />", items[1].Content);

            DiagramConnectionData read = Assert.Single(connections);
            Assert.Equal(link.ID, read.ID);
            Assert.Equal(a, read.SourceID);
            Assert.Equal("Right", read.SourceConnector);
            Assert.Equal("Left", read.SinkConnector);
            Assert.Equal(3, read.ZIndex);
            Assert.Equal("Approve", read.Properties["LabelText"]);
            Assert.Equal(",3,,G7,", read.Properties["UserPickListFilter"]);
            ChecklistTemp check = Assert.Single(read.Checklist);
            Assert.Equal("Form signed", check.Description);
            Assert.Equal(2, check.Order);
            Assert.True(check.Required);
        }

        [Fact]
        public void ConnectionToAMissingItemIsLeftOut()
        {
            Guid a = Guid.NewGuid();
            // The link's sink is a fresh Guid that no written item carries.
            string xml = DiagramXml.Write(new[] { Item(a, 10) }, new[] { Link(a, Guid.NewGuid()) });

            List<DiagramItemData> items;
            List<DiagramConnectionData> connections;
            DiagramXml.Read(xml, out items, out connections);
            Assert.Single(items);
            Assert.Empty(connections);
        }

        [Theory]
        [InlineData("not xml")]
        [InlineData("<Diagram />")]
        [InlineData("<Root><DesignerItems><DesignerItem><ID>x</ID></DesignerItem></DesignerItems></Root>")]
        public void TextThatIsNotADiagramIsRefused(string xml)
        {
            List<DiagramItemData> items;
            List<DiagramConnectionData> connections;
            // Assert.Throws needs exactly FormatException, so text that is not XML at all must
            // also surface as FormatException rather than as the XML parser's own exception type.
            // The same holds for a wrong root element and for an item ID that is not a Guid.
            Assert.Throws<FormatException>(() => DiagramXml.Read(xml, out items, out connections));
        }
    }
}
