''' <summary>
''' Empty form class with no members or event handlers of its own.
''' </summary>
Public Class frmLicenseAgreement

End Class
