/*
 * Document date fields for file searches, valued 0 through 3.
 */
namespace CyreRa.FileSearchCriteria
{   
	public enum DocDateFilterProperty
	{
		CreatedDate,
		ModifiedDate,
		DocumentDate,
		BatchDate
	}
}
