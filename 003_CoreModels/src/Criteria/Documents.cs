namespace Core.Models.Criteria.Documents
{
    // Imported by DocumentFilter and DividerFilter; the document criteria themselves are in CyreRa.
}
