/*
 * Nests BarcodeType inside the Barcodes class, so callers write Barcodes.BarcodeType. Values 0 to
 * 8 classify a page, and two negative values mark a custom result or a page with no barcode.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public class Barcodes
	{
		[Serializable]
		public enum BarcodeType : int
		{
			/// <summary>
			/// Invalid is 0, so an unassigned BarcodeType reads as Invalid rather than
			/// No_Barcode_Found.
			/// </summary>
			[Description("Not a standard JalneVan barcode break")]
			Invalid = 0,
			[Description("Standard 00F00 barcode sheet")]
			StandardFile = 1,
			[Description("Standard 00S00 barcode sheet")]
			StandardSeparator = 2,
			[Description("Standard 00D00 barcode sheet")]
			StandardDivider = 3,
			[Description("Combination of standard File with Sep and/or Div values")]
			CombinedFileSepDiv = 4,
			[Description("File key value plus Div or Sep/Div only (must be 2 or 3 values total on page respectively)")]
			KeyValuePlusDocInfo = 5,
			[Description("Form DocID barcode - EF###X### format")]
			EFormDocID = 6,
			[Description("Any combination if 'FILEID:', 'DOCID:', 'SEP:' or 'DIV:'")]
			FileID_DocID_Sep_Div = 7,
			[Description("File key value")]
			KeyValueFile = 8,
			/// <summary>
			/// The negative members sit below every page classification, so a test such as value
			/// &gt; 0 excludes them along with Invalid.
			/// </summary>
			[Description("Custom barcode format was returned (requires custom module)")]
			Custom = -998,
			[Description("No barcodes were found on page")]
			No_Barcode_Found = -999
		}
	}
}
