/*
 * Marks something as held locally (0) or on the server (1).
 */
namespace Core.Models.Enums
{
    [System.Serializable]
    public enum Location
    {
        Local = 0,
        Server = 1
    };

}
