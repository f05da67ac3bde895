Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnevan.com/JalneVan.asmx")>  _
Public Enum ChangeLogType
    
    '''<remarks/>
    Unknown
    
    '''<remarks/>
    Add
    
    '''<remarks/>
    Edit
    
    '''<remarks/>
    Delete
    
    '''<remarks/>
    View
    
    '''<remarks/>
    Move
    
    '''<remarks/>
    Success
    
    '''<remarks/>
    Failure
    
    '''<remarks/>
    Export
    
    '''<remarks/>
    Search
    
    '''<remarks/>
    Email
    
    '''<remarks/>
    Print
End Enum
End Namespace
