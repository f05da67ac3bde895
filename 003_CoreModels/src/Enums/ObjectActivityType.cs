/*
 * Actions taken on an object, numbered from View at 0 through Delete at 6.
 */
namespace Core.Models.Enums
{
    [System.Serializable]
    public enum ObjectActivityType
    {
        View = 0,
        Print,
        Email,
        Export,
        Save,
        Move,
        Delete
    }
}
