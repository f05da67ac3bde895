using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary> A description of the methods our system uses to access external integration</summary>
    [System.Serializable]
    public enum IntegrationType
    {
        /// <summary>WSDL with SOAP</summary>
        [Description("Web Service")]
        WebService = 1,
        /// <summary>REST API with JSON</summary>
        [Description("REST API with JSON")]
        REST_JSON,
        /// <summary> When using the URL toolbar option to refer to a URL
        /// type integration point, we shall only use the URL field for configuring the integration</summary>
        [Description("URL")]
        URL,
        /// <summary>SQL Server</summary>
        [Description("SQL Server")]
        SQLServer,
        /// <summary>
        /// Members after WebService take implicit values 2 to 7 in order, so DocuSign is 5 and
        /// ReCaptcha is 7. Inserting a member renumbers every later one.
        /// </summary>
        [Description("DocuSign")]
        DocuSign,
        /// <summary>REST API with XML</summary>
        [Description("REST API with XML")]
        REST_XML,
        [Description("ReCaptcha")]
        ReCaptcha
    };
}
