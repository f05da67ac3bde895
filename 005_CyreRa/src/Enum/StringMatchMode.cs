/*
 * Two string matching modes, ordered EQUAL (0) then LIKE_TERMS (1).
 */
namespace CyreRa.Enum
{
	public enum StringMatchMode
	{
		EQUAL,
		LIKE_TERMS
	}
}
