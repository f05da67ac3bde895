''' <summary>
''' Declares an empty public class; its instances carry no data and define no behavior.
''' </summary>
Public Class frmSS_ProjLookup

End Class
