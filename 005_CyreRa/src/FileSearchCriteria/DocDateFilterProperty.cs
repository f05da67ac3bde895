namespace CyreRa.FileSearchCriteria
{   
	/// <summary>
	/// Document date fields used by file searches.
	/// </summary>
	public enum DocDateFilterProperty
	{
		Created,
		Changed,
		DocDate,
		BatchDate
	}
}
