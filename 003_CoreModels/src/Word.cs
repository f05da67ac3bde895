/*
 * Represents one word of a document, with its text, the page it is on and a box given by top,
 * left, width and height. The constructor zeros every number and empties the text.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Word : IModelBase
    {
        public long DocumentID { get; set; }
        public long WordID { get; set; }
        /// <summary>
        /// Top and Left place the box and Width and Height size it, all as ints, so a new word has
        /// a zero-size box at 0,0 on page zero.
        /// </summary>
        public int Top { get; set; }
        public int Left { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public int Page { get; set; }
        public string Value { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public Word()
        {
            DocumentID = 0;
            WordID = 0;
            Top = 0;
            Left = 0;
            Width = 0;
            Height = 0;
            Page = 0;
            Value = string.Empty;
        }
    }
}
