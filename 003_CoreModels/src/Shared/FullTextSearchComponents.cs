/*
 * Groups a project ID, search terms text and an integer mode for full-text search.
 */
namespace Core.Models.Shared
{
    public class FullTextSearchComponents
    {
        public int ProjectID { get; set; }
        public string Terms { get; set; }
        public int Mode { get; set; }
    }
}
