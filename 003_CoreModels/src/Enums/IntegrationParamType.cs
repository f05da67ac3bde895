/*
 * Kinds of integration parameter, numbered from 1 so that no member equals the default 0.
 */
namespace Core.Models.Enums
{
    [System.Serializable]
    public enum IntegrationParamType
    {
        Text = 1,
        Number = 2,
        Date = 3,
        Boolean = 4,
        QueryString = 5,
        Path = 6,
        Request = 7,
        Response = 8,
        Header = 9,
        /// <summary>
        /// The last three cover the response status, the response content and the request base URL.
        /// </summary>
        ResponseStatusCode = 10, 
        ResponseContent = 11, 
        RequestBaseURL= 12
    }
}
