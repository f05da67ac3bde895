Option Strict Off
Option Explicit On

Namespace Global.DongleService61

    ''' <summary>
    ''' One licence record that DongleRecordCheck returns for a dongle serial number. FileID names the
    ''' record that DongleRecordUpdate binds to this installation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.81.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnevan.com/misc/DongleService.asmx")>  _
    Partial Public Class DongleRecord
        Public Property FileID As Long
    End Class

End Namespace
