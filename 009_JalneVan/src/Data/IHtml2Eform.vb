' Contract for turning HTML data into an e-form from one HTML2EformData argument.
Imports FBFunctions
Namespace Data
Public Interface IHtml2Eform
    Sub Html2Eform(data As FBFunctions.HTML2EformData)
End Interface
End Namespace
