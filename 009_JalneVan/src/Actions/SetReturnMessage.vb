' Evaluates a configured Term and writes its text as the RETURN_MESSAGE extended property of the
' current route path. ConfigScreen hands the term and the context to the term editor, and
' ConfigSave takes the edited term back. Execute therefore needs m_Term to have been set by
' ConfigSave or by deserialization. The export and import methods pass through to the term when
' its type also implements IARR_ExportImport.
Imports System.Xml.Serialization
Imports JalneVan.Conditions
Imports DiagramDesigner

Namespace Actions
Public Class SetReturnMessage
    Inherits Action
    Implements IARR_ExportImport
    ''' <summary>
    ''' Expression whose evaluated value becomes the message text.
    ''' </summary>
    Private m_Term As Term
    Private m_ContextIndex As Integer
    Private m_ReferObjType As FBEnumerations.ObjectType
    Private m_ReferObjID As Long

    ''' <summary>
    ''' The attribute ties XML serialization of Term to the TermSerializer type.
    ''' </summary>
    <XmlElement(Type:=GetType(TermSerializer))>
    Public Property Term() As Term
        Get
            Return m_Term
        End Get
        Set(ByVal value As Term)
            m_Term = value
        End Set
    End Property
    Public Property ContextIndex() As Integer
        Get
            Return m_ContextIndex
        End Get
        Set(ByVal value As Integer)
            m_ContextIndex = value
        End Set
    End Property
    Public Property ReferObjType() As FBEnumerations.ObjectType
        Get
            Return m_ReferObjType
        End Get
        Set(ByVal value As FBEnumerations.ObjectType)
            m_ReferObjType = value
        End Set
    End Property
    Public Property ReferObjID() As Long
        Get
            Return m_ReferObjID
        End Get
        Set(ByVal value As Long)
            m_ReferObjID = value
        End Set
    End Property


    Public Overrides Function Execute() As JalneVan.FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        Dim retVal As String = ""
        ' The term is evaluated against the current Context, so it receives that context first. A
        ' Nothing term or a Nothing result throws here.
        m_Term.Context = Context
        retVal = m_Term.Evaluate(Nothing).ToString
        Dim extp As ExtendedProperty = New ExtendedProperty()
        Dim extpUpdate As ExtendedProperty = New ExtendedProperty()
        extp.PropertyKey = "RETURN_MESSAGE"
        extp.PropertyValue = retVal

        ' Loads the route path's properties so that an existing RETURN_MESSAGE entry can be found.
        Context.RoutePath.ExtendedProperties.Fill()
        extpUpdate = Context.RoutePath.ExtendedProperties.FindExtendedProperty("RETURN_MESSAGE")
        ' The old entry is marked for deletion and synced on its own. Only then is the new entry
        ' added and synced, so the old value is removed before the new one is written.
        If Not extpUpdate Is Nothing Then
            extpUpdate.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
        End If

        Context.RoutePath.ExtendedProperties.Sync()

        Context.RoutePath.ExtendedProperties.Add(extp)
        Context.RoutePath.ExtendedProperties.Sync()


        Return FBEnumerations.RoutingRuleResult.Normal
    End Function
    ''' <summary>
    ''' Writes RETURN_MESSAGE like Execute, except that an existing RETURN_MESSAGE entry is not
    ''' marked for deletion before the new one is added.
    ''' </summary>
    Public Function ExecuteDiagnostics() As JalneVan.FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        Dim retVal As String = ""
        m_Term.Context = Context
        retVal = m_Term.Evaluate(Nothing).ToString
        Dim extp As ExtendedProperty = New ExtendedProperty()
        Dim extpUpdate As ExtendedProperty = New ExtendedProperty()
        extp.PropertyKey = "RETURN_MESSAGE"
        extp.PropertyValue = retVal

        Context.RoutePath.ExtendedProperties.Fill()
        extpUpdate = Context.RoutePath.ExtendedProperties.FindExtendedProperty("RETURN_MESSAGE")

        Context.RoutePath.ExtendedProperties.Sync()

        Context.RoutePath.ExtendedProperties.Add(extp)
        Context.RoutePath.ExtendedProperties.Sync()


        Return FBEnumerations.RoutingRuleResult.Normal
    End Function
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim cfg As SetReturnMessageUC = DirectCast(UC, SetReturnMessageUC)
        ' Takes the term as edited in the control built by ConfigScreen, and the DirectCast throws
        ' for any other control type.
        m_Term = cfg.TermUC1.Term

        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim cfg As New SetReturnMessageUC
        ' A stored term gets the current context before the editor receives it, while a new action
        ' passes Nothing to the editor.
        If Not m_Term Is Nothing Then
            m_Term.Context = Context
        End If
        cfg.TermUC1.Context = Context
        cfg.TermUC1.Term = m_Term
        Return cfg
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_SetVariable

        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Set Return Message in the Workflow context to inform user."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String106
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Shows the term's runtime type name, or "Empty" when no term is set.
        Return String.Format("{0}:  {1}", ShortDescription, If(m_Term Is Nothing, "Empty", m_Term.GetType().ToString()))
    End Function
#Region " Import Request/Response Implememntation"

    ''' <summary>
    ''' Export, import and resolve each forward to the term only when its runtime type implements
    ''' IARR_ExportImport, giving it the context first. Other terms, and a missing term, are left
    ''' alone.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        If Not m_Term Is Nothing Then
            If GetType(IARR_ExportImport).IsAssignableFrom(m_Term.GetType) Then
                m_Term.Context = Context
                DirectCast(m_Term, IARR_ExportImport).ExportRequest()
            End If
        End If
    End Sub

    Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
        If Not m_Term Is Nothing Then
            If GetType(IARR_ExportImport).IsAssignableFrom(m_Term.GetType) Then
                m_Term.Context = Context
                DirectCast(m_Term, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If
        End If
    End Sub

    Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If Not m_Term Is Nothing Then
            If GetType(IARR_ExportImport).IsAssignableFrom(m_Term.GetType) Then
                m_Term.Context = Context
                DirectCast(m_Term, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
