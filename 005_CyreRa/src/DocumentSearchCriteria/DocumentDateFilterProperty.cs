/*
 * Lists document date fields to filter on; the last three names alias earlier members' values.
 */
namespace CyreRa.DocumentSearchCriteria
{
	public enum DocumentDateFilterProperty
	{
		Batch,
		Created,
		Document,
		EformComplete,
		EformDue,
		Filed,
		LastViewed,
		Report,
		// The names JalneVan's searches use.
		CreatedDate = Created,
		FileDate = Filed,
		ViewDate = LastViewed
	}
}
