''' <summary>
''' Viewing modes for a web form, with Unknown set to -1, so an uninitialised variable defaults to
''' Preview (0), not Unknown.
''' </summary>
Public Enum WebFormViewingMode
    Unknown = -1
    Preview = 0
    ViewEdit = 1
    Submission = 2
End Enum
