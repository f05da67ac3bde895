/*
 * Holds the settings and lookup results for one index zone as a plain property bag. It has no
 * constructor and, unlike the other models, does not implement the model interface, so every
 * property starts at its type's default until a caller fills it in.
 */
using System.Collections.Generic;
using System.Drawing;

namespace Core.Models
{
	public class IndexZone
	{
		public string ScriptText { get; set; }
		public string Name { get; set; }
		public string PageRange { get; set; }
		public int FieldNumber { get; set; }
		public string FieldName { get; set; }
		public string FieldType { get; set; }
		public string FieldValue { get; set; }
		public string ZoneType { get; set; }
		public int DocumentID { get; set; }
		public string FieldMask { get; set; }
		public Annotation OCRZone { get; set; }
		public List<Word> MultipleWords { get; set; }
		/// <summary>
		/// Rectangle is a struct, so this and RectangleDirection start as Rectangle.Empty rather
		/// than null.
		/// </summary>
		public Rectangle KVWordRectangle { get; set; }
		public string DynamicIndexID { get; set; }
		public Rectangle RectangleDirection { get; set; }
		public Word WordForBar { get; set; }
		public bool FindThisWord { get; set; }
		public int WordIndexPageNumber { get; set; }
		public int SetThisWordIndex { get; set; }
		public string Duplicate { get; set; }
		public string KVValue { get; set; }
		public int DuplicateWordIndex { get; set; }
		/// <summary>
		/// With no constructor, this list and MultipleWords start null, so callers must create them
		/// before adding items.
		/// </summary>
		public List<int> SelectedDuplicateWordIndices { get; set; }
		public int Page { get; set; }
		public string Keyword { get; set; }
		public string ValuePattern { get; set; }
		public string ValuePatternExp { get; set; }
		public string Direction { get; set; }
		public int HorizontalLookup { get; set; }
		public int VerticalLookup { get; set; }
		public int WordsOrLines { get; set; }
	}
}
