/*
 * File date fields for file searches, valued 0 through 3.
 */
namespace CyreRa.FileSearchCriteria
{
	public enum FileDateFilterProperty
	{
		CreatedDate,
		ModifiedDate,
		DestructionDate,
		LabelPrintedDate
	}
}
