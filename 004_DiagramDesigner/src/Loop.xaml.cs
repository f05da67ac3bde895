using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for Loop.xaml
	/// </summary>
	public partial class Loop : ProcessStep
	{
		#region Enums
		/// <summary>
		/// The numeric values are fixed, so keep them unchanged if they are stored; an unset
		/// LoopOption reads as Unknown (0).
		/// </summary>
		public enum LoopOptionEnum
		{
			Unknown = 0,
			LineItem = 1,
			RelatedDocs = 2,
			DocumentsInRoutedFile = 3,
			CustomList = 4,
			// Older diagrams: a document loop, which the loop properties convert to a JalneVan object list.
			DocumentLoop = 5,
			JalneVanObjectList = 6
		}
		#endregion

		#region Properties
		public LoopOptionEnum LoopOption { get; set; }
        /// <summary>
        /// CustomListType is a plain int; LoopCustomListType pairs an ID with a Name.
        /// </summary>
        public int CustomListType { get; set; }
        public class LoopCustomListType
        {
            public int ID { get; set; }
            public string Name { get; set; }
        }
		#endregion

		static Loop() { DefaultStyleKeyProperty.OverrideMetadata(typeof(Loop), new FrameworkPropertyMetadata(typeof(Loop))); }
		public Loop() { }
	}
}
