/*
 * Names an HTML input field and the value GetHTMLAttribute writes into it.
 */
namespace RenvoTec.Models
{
    public class ReplaceField
    {
        public string FieldName { get; set; }
        public string NewValue { get; set; }
    }
}
