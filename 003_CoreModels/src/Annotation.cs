/*
 * Describes one annotation drawn on a document page: its kind, rectangle, colours, text, font and
 * optional image data, plus who created and last changed it and when. The constructor fills in
 * drawable defaults, so a new Annotation is a black, unfilled rectangle with empty text on page 1
 * at full opacity, using a 20-point regular black Courier New font.
 */
using System;
using System.Drawing;

namespace Core.Models {

    public class Annotation :Interfaces.IModelBase {

        public long AnnotationID { get; set; }

        public long DocumentID { get; set; }

        public long UserID { get; set; }

        public Enums.AnnoType  Type { get; set; }

        public long Number { get; set; }

        public long Page { get; set; }

        public Rectangle Position { get; set; }

        public Enums.AnnoColor  Color { get; set; }

        public Enums.AnnoColor  FillColor { get; set; }

        public long LineWidth { get; set; }

        public string Text { get; set; }
        
        /// <summary>
        /// A nested struct, so reading Font returns a copy; to change one member, build a new
        /// FBFontType and assign it back to Font, because setting Font.Size directly does not
        /// compile.
        /// </summary>
        public struct FBFontType {

            public string Name { get; set; }

            public int Size { get; set; }

            public Enums.AnnoFontStyle Style { get; set; }

            public System.Drawing.Color Color { get; set; }

            public FBFontType(string name, int size, Enums.AnnoFontStyle style, System.Drawing.Color color) {
                Name = name;
                Size = size;
                Style = style;
                Color = color;
            }

        }

        public FBFontType Font { get; set; }

        public Bitmap Bitmap { get; set; }

        public byte[] BinaryData { get; set; }

        public int Opacity { get; set; }

        public DateTime LastUpdated { get; set; }

        public long LastUpdatedBy { get; set; }

        public long CreatedBy { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// AnnotationID is not set here and stays 0, the other ID fields are set to 0, and
        /// LastUpdated gets a fixed early date rather than DateTime.MinValue.
        /// </summary>
        public Annotation() {
            DocumentID = 0;
            UserID = 0;
            Type = Enums.AnnoType.Rectangle;
            Number = 0;
            Page = 1;
            // Rectangle is also a struct, so Position must be replaced whole, as with Font.
            Position = new Rectangle(0, 0, 0, 0);
            Color = Enums.AnnoColor.Black;
            FillColor = Enums.AnnoColor.None;
            LineWidth = 0;
            Text = string.Empty;
            Font = new FBFontType("Courier New",20, Enums.AnnoFontStyle.Regular,System.Drawing.Color.Black );
            Bitmap = null;
            BinaryData = null;
            Opacity = 100;
            LastUpdated = new DateTime(1990, 1, 1);
            LastUpdatedBy = 0;
            CreatedBy = 0;
        }

    }
}
