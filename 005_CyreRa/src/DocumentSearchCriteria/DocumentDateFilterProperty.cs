namespace CyreRa.DocumentSearchCriteria
{
	/// <summary>
	/// Date fields a document search can filter on.
	/// </summary>
	public enum DocumentDateFilterProperty
	{
		Batch,
		Created,
		Document,
		EformComplete,
		EformDue,
		Filed,
		LastViewed,
		Report
	}
}
