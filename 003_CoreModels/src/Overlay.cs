using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// A text or image overlay that is placed on a page of a project's documents.
	/// </summary>
	public class Overlay : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the project.
		/// </summary>
		public long ProjectID { get; set; }
		/// <summary>
		/// ID of the overlay.
		/// </summary>
		public long OverlayID { get; set; }
		/// <summary>
		/// Specifies the name of a overlay.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Specifies the page number on which the overlay is placed.
		/// </summary>
		public long PageNumber { get; set; }
		/// <summary>
		/// Specifies the font of overlay text
		/// </summary>
		public string FontName { get; set; }
		/// <summary>
		/// Specifies the font size of the text.
		/// </summary>
		public int FontSize { get; set; }
		/// <summary>
		/// Specifies the overlay offset from top.
		/// </summary>
		public int OffsetTop { get; set; }
		/// <summary>
		/// Specifies the overlay offset from the left.
		/// </summary>
		public int OffsetLeft { get; set; }
		/// <summary>
		/// Specifies the standard page width.
		/// </summary>
		public int PageWidth { get; set; }
		/// <summary>
		/// Specifies the standard page height.
		/// </summary>
		public int PageHeight { get; set; }
		/// <summary>
		/// Specifies the test/file extension to determine the overlay type.
		/// </summary>
		public string Extension { get; set; }
		/// <summary>
		/// Specifies the imaging overlay.
		/// </summary>
		public int Kerning { get; set; }
		/// <summary>
		/// Specifies the gap between the lines.
		/// </summary>
		public int Leading { get; set; }
		/// <summary>
		/// Specifies the divider.
		/// </summary>
		public int Divider { get; set; }
		/// <summary>
		/// Specifies the overlay data which is in a byte forms.
		/// </summary>
		public byte[] BinaryData { get; set; }
		/// <summary>
		/// Specifies the binary image data of overlay.
		/// </summary>
		public byte[] ImageData { get; set; }
		/// <summary>
		/// Specifies the overlay binary definition data.
		/// </summary>
		public byte[] DefinitionData { get; set; }
		/// <summary>
		/// Specifies whether to retrieve the image data of a overlay.
		/// </summary>
		public bool GetImageData { get; set; }
		/// <summary>
		/// Specifies the attachment mode of a overlay.
		/// </summary>
		public int Mode { get; set; }
		/// <summary>
		/// Specifies the font style of the overlay text.
		/// </summary>
		public string FontStyle { get; set; }
		/// <summary>
		/// Specifies the custom sort value.
		/// </summary>
		public string CustomSort { get; set; }
		/// <summary>
		/// Specifies the sync of the session core.
		/// </summary>
		public Enums.ObjectSyncFlag SyncFlag { get; set; }
		/// <summary>
		/// Specifies the viewer context of the model.
		/// </summary>
		public Enums.ViewerContextType ViewerContext { get; set; }
		/// <summary>
		/// Specifies extended properties of the model.
		/// </summary>
		public Shared.FBCollection ExtendedProperties { get; set; }
		/// <summary>
		/// Specifies the total count of all records using this model that is expected to result from any query.
		/// </summary>
		public long TotalCount { get; set; }
		/// <summary>
		/// Specifies the type of the model.
		/// </summary>
		public int ObjectType { get; set; }

		/// <summary>
		/// The byte arrays start as null, not empty. Check them for null before reading their
		/// length or writing them.
		/// </summary>
		public Overlay()
			: base()
		{
			ProjectID = 0;
			OverlayID = 0;
			Name = string.Empty;
			PageNumber = 0;
			FontName = string.Empty;
			FontSize = 0;
			OffsetTop = 0;
			OffsetLeft = 0;
			PageWidth = 0;
			PageHeight = 0;
			Extension = string.Empty;
			Kerning = 0;
			Leading = 0;
			Divider = 0;			
			// The binary, image and definition data stay null until they are loaded.
			BinaryData = null;
			ImageData = null;
			DefinitionData = null;
			// GetImageData starts false, so ImageData is not asked for unless a caller turns this
			// on.
			GetImageData = false;
			Mode = 0;
			FontStyle = string.Empty;
		}

	}
}
