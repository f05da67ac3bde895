/*
 * Names four object kinds; their underlying values run 0 to 3 in declared order.
 */
namespace RenvoTec.Models
{
    public enum ImportObjectType
    {
        Project,
        Group,
        Field,
        EForm
    }
}
