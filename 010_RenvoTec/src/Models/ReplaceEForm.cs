/*
 * Pairs an EFormID with a SuccessPageFormID, both 64-bit IDs.
 */
namespace RenvoTec.Models
{
    public class ReplaceEForm
    {
        public long EFormID { get; set; }
        public long SuccessPageFormID { get; set; }
    }
}
