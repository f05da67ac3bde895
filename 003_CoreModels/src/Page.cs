using Core.Models.Shared;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// One page of a document. It holds the page's size, its binary data and whether that data is
	/// encrypted.
	/// </summary>
	public class Page : Interfaces.IModelBase
	{
		/// <summary>
		/// Specifies the document id for which the pages are going to be created.
		/// </summary>
		public long DocumentID { get; set; }
		/// <summary>
		/// Specifies the ID of the page.
		/// </summary>
		public long PageID { get; set; }
		/// <summary>
		/// Specifies the page number of the document.
		/// </summary>
		public long Number { get; set; }
		/// <summary>
		/// Specifies the status of the page.
		/// </summary>
		public Enums.PageStatus Status { get; set; }
		/// <summary>
		/// Specifies the extension type of the page.
		/// </summary>
		public string Extension { get; set; }
		/// <summary>
		/// Specifies the created date of the page.
		/// </summary>
		public DateTime CreatedDate { get; set; }
		/// <summary>
		/// Specifies who is creating the page (the user id).
		/// </summary>
		public long CreatedBy { get; set; }
		/// <summary>
		/// Specifies the width of the page.
		/// </summary>
		public int Width { get; set; }
		/// <summary>
		/// Specifies the height of the page.
		/// </summary>
		public int Height { get; set; }
		/// <summary>
		/// Specifies the actual size of the page.
		/// </summary>
		public long BinarySize { get; set; }
		/// <summary>
		/// Specifies the binary of the image which is going to be saved.
		/// </summary>
		public byte[] BinaryData { get; set; }
		/// <summary>
		/// Specifies whether the images binary type is encrypted.
		/// </summary>
		public bool Encrypted { get; set; }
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

		#region Children

		/// <summary>
		/// Settings
		/// </summary>
		public List<Setting> Settings { get; set; }

		#endregion

		/// <summary>
		/// BinaryData starts as null and BinarySize starts at zero, so a new page carries no image.
		/// </summary>
		public Page()
			: base()
		{
			DocumentID = 0;
			PageID = 0;
			Number = 0;
			// Unknown is the starting status, before the page is saved or loaded.
			Status = Enums.PageStatus.Unknown;
			Extension = string.Empty;
			// The first of January 1990 stands in for a created date that was never set.
			CreatedDate = new DateTime(1990, 01, 01);
			CreatedBy = 0;
			Width = 0;
			Height = 0;
			BinarySize = 0;
			BinaryData = null;
			Encrypted = false;
			Settings = new List<Setting>();
		}

	}
}
