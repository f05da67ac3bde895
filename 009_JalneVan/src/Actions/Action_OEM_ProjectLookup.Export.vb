' Gives the lookup action a portable form by swapping its numeric project and field IDs for names
' and back again. ExportRequest turns the IDs held in the other partial file into upper-cased
' names, reading source fields from the current project and target fields from the chosen lookup
' project. ImportRequest, run on the receiving system, looks those names up again and adds each
' miss to the supplied line-item collection. ImportResolveRequest then applies the ID picked for a
' miss, one line item per call. The name fields are the only state carried between export and
' import, so they mean something only after ExportRequest has filled them.
Namespace Actions
  Partial Public Class OEM_ProjectLookup
    Implements IARR_ExportImport

    ''' <summary>
    ''' Name counterparts of the ID fields. An empty name marks the slot as unused, and that is how
    ''' ImportRequest decides whether to look a slot up at all.
    ''' </summary>
    Private m_toProjName As String = ""
    Private m_toField1Name As String = ""
    Private m_toField2Name As String = ""
    Private m_toField3Name As String = ""
    Private m_fromField1Name As String = ""
    Private m_fromField2Name As String = ""
    Private m_fromField3Name As String = ""
    Private m_varInputName As String = ""

    ''' <summary>
    ''' -1 marks a project or field slot as unset, and ExportRequest, ConfigScreen and Execute test
    ''' for it before using the slot. m_varInput is not set here and keeps the Integer default of 0.
    ''' </summary>
    Public Sub New()
      m_toProjID = -1
      m_fromField1 = -1
      m_fromField2 = -1
      m_fromField3 = -1
      m_toField1 = -1
      m_toField2 = -1
      m_toField3 = -1
    End Sub
    ''' <summary>
    ''' ProjName and Field1Name carry the target project name and the target field 1 name, even
    ''' though they lack the To prefix used by ToField2Name and ToField3Name.
    ''' </summary>
    Public Property ProjName As String
      Get
        Return m_toProjName
      End Get
      Set(value As String)
        m_toProjName = value
      End Set
    End Property

    Public Property Field1Name As String
      Get
        Return m_toField1Name
      End Get
      Set(value As String)
        m_toField1Name = value
      End Set
    End Property

    Public Property ToField2Name As String
      Get
        Return m_toField2Name
      End Get
      Set(value As String)
        m_toField2Name = value
      End Set
    End Property

    Public Property ToField3Name As String
      Get
        Return m_toField3Name
      End Get
      Set(value As String)
        m_toField3Name = value
      End Set
    End Property

    Public Property FromField1Name As String
      Get
        Return m_fromField1Name
      End Get
      Set(value As String)
        m_fromField1Name = value
      End Set
    End Property

    Public Property FromField2Name As String
      Get
        Return m_fromField2Name
      End Get
      Set(value As String)
        m_fromField2Name = value
      End Set
    End Property

    Public Property FromField3name As String
      Get
        Return m_fromField3Name
      End Get
      Set(value As String)
        m_fromField3Name = value
      End Set
    End Property

    Public Property VarInputName As String
      Get
        Return m_varInputName
      End Get
      Set(value As String)
        m_varInputName = value
      End Set
    End Property


    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
      'in this method you should marry the IDs to the name so that the action can be imported elsewhere
      '  This allows you to export this instance of this action from the current system and import
      '  it into another JalneVan system, logically mapping the items identified in this instance
      '  into the actual and correct object (e.g. Project, Form, Definition) in the other system
      '  remember that an ID in ANY object table is ONLY meaningful within the system it was assigned in


      'take an existing unique identification (ID) and
      '  do a lookup for the name that matches.  Store the name

      If m_fromField1 <> -1 Then
        ' Source fields belong to the project the action is attached to, so they are resolved
        ' against Context.Project. The name is upper-cased, so a field named 'Invoice No' is
        ' stored as 'INVOICE NO'.
        m_fromField1Name = Context.Project.Fields.FindField(m_fromField1).Name.ToUpper()
      End If
      If m_fromField2 <> -1 Then
        m_fromField2Name = Context.Project.Fields.FindField(m_fromField2).Name.ToUpper()
      End If
      If m_fromField3 <> -1 Then
        m_fromField3Name = Context.Project.Fields.FindField(m_fromField3).Name.ToUpper()
      End If

      If m_toProjID <> -1 Then
        ' Target fields and m_varInput are looked up in the lookup project instead. Its field list
        ' is filled first so that FindField has entries to search. The project name itself is
        ' stored without upper-casing.
        Dim tmpPrj As Project = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, m_toProjID), Project)
        tmpPrj.Fields.Fill()
        m_toProjName = tmpPrj.Name
        If m_toField1 <> -1 Then
          m_toField1Name = tmpPrj.Fields.FindField(m_toField1).Name.ToUpper
        End If
        If m_toField2 <> -1 Then
          m_toField2Name = tmpPrj.Fields.FindField(m_toField2).Name.ToUpper()
        End If
        If m_toField3 <> -1 Then
          m_toField3Name = tmpPrj.Fields.FindField(m_toField3).Name.ToUpper()
        End If
        If m_varInput <> -1 Then
          m_varInputName = tmpPrj.Fields.FindField(m_varInput).Name.ToUpper()
        End If
      End If
    End Sub

    ' import is done in two passes: Request, then Resolve. 
    ' LineItems is passed by reference to allow each ImportRequest to potentially report items which need
    '  to be resolved on the front end.

    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
      ' tmpFld is reused for every lookup and cleared after each hit.
      Dim tmpFld As Field = Nothing

      ' An empty name means the slot was unused at export, so its ID keeps its current value. A
      ' miss does not change the ID either. It only adds a Field-type line item carrying di_Guid
      ' and the name, which ImportResolveRequest later uses to match the chosen ID back to this
      ' slot.
      If m_fromField1Name <> "" Then
        tmpFld = Context.Project.Fields.FindField(m_fromField1Name)
        If Not tmpFld Is Nothing Then
          m_fromField1 = tmpFld.Number
          tmpFld = Nothing
        Else
          lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_fromField1Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, di_Guid, m_fromField1Name, Context.Business.LoggedInUser.Admin))
        End If
      End If

      If m_fromField2Name <> "" Then
        tmpFld = Context.Project.Fields.FindField(m_fromField2Name)
        If Not tmpFld Is Nothing Then
          m_fromField2 = tmpFld.Number
          tmpFld = Nothing
        Else
          lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_fromField2Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, di_Guid, m_fromField2Name, Context.Business.LoggedInUser.Admin))
        End If
      End If

      If m_fromField3Name <> "" Then
        tmpFld = Context.Project.Fields.FindField(m_fromField3Name)
        If Not tmpFld Is Nothing Then
          m_fromField3 = tmpFld.Number
          tmpFld = Nothing
        Else
          lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_fromField3Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, di_Guid, m_fromField3Name, Context.Business.LoggedInUser.Admin))
        End If
      End If

      ' Target names can only be resolved once the lookup project is known, so they are checked
      ' only inside a successful project search.
      If m_toProjName <> "" Then

        Dim tmpPJC As New ProjectCollection
        tmpPJC.Filter.Name = m_toProjName
        ' The project is found by name through the collection filter, and the first returned entry
        ' is taken. If two projects share the name, whichever the collection returns first wins.
        Context.Business.GetCollection(tmpPJC)
        If tmpPJC.Count > 0 Then
          Dim toPrj As Project = tmpPJC.Item(0)
          ' m_toProjID takes the local system's ID before any target field is checked, so it is
          ' set even when some target fields are then reported missing.
          m_toProjID = toPrj.ProjectID
          toPrj.Fields.Fill()

          If m_toField1Name <> "" Then
            tmpFld = toPrj.Fields.FindField(m_toField1Name)
            If Not (tmpFld Is Nothing) Then
              m_toField1 = tmpFld.Number
              tmpFld = Nothing
            Else
              ' Target misses use the TargetField type and also pass the lookup project's ID into
              ' the line item.
              lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_toField1Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, di_Guid, m_toField1Name, toPrj.ProjectID, Context.Business.LoggedInUser.Admin))

            End If
          End If

          If m_toField2Name <> "" Then
            tmpFld = toPrj.Fields.FindField(m_toField2Name)

            If Not tmpFld Is Nothing Then
              m_toField2 = tmpFld.Number
              tmpFld = Nothing
            Else
              lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_toField2Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, di_Guid, m_toField2Name, toPrj.ProjectID, m_fromField1Name, Context.Business.LoggedInUser.Admin))
            End If
          Else
          End If

          If m_toField3Name <> "" Then

            tmpFld = toPrj.Fields.FindField(m_toField3Name)

            If Not tmpFld Is Nothing Then
              m_toField3 = tmpFld.Number
              tmpFld = Nothing
            Else
              lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_toField3Name), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, di_Guid, m_toField3Name, toPrj.ProjectID, m_fromField2Name, Context.Business.LoggedInUser.Admin))
            End If
          Else
          End If

          If m_varInputName <> "" Then
            tmpFld = toPrj.Fields.FindField(m_varInputName)

            If Not tmpFld Is Nothing Then
              m_varInput = tmpFld.Number
              tmpFld = Nothing
            Else
              lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_varInputName), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, di_Guid, m_varInputName, toPrj.ProjectID, m_fromField3Name, Context.Business.LoggedInUser.Admin))

            End If
          Else

          End If
        Else
          ' When the project is missing, none of the target names are checked. This single Project
          ' item is the only entry added for the whole target side.
          lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Project ""{0}""", m_toProjName), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Project, di_Guid, m_toProjName, Context.Business.LoggedInUser.Admin))
        End If
      End If

    End Sub

    ''' <summary>
    ''' Second pass, called with one line item at a time. Every slot is tested on its own, so when
    ''' several slots hold the same name under the same error type, each slot whose check passes
    ''' takes the same ResolvedID.
    ''' </summary>
    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Project, m_toProjName) Then
        m_toProjID = lineItem.ResolvedID
        ' A ResolvedID of 0 still overwrites m_toProjID but leaves the old project name in place.
        ' Any other value reloads the project so that the stored name matches the one chosen.
        If lineItem.ResolvedID <> 0 Then
          Dim tmpPrj As Project = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, m_toProjID), Project)
          m_toProjName = tmpPrj.Name
        End If
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, m_varInputName) Then
        m_varInput = lineItem.ResolvedID
        ' Once resolved, a field slot's name is cleared and the ID alone describes the slot.
        ' ExportRequest rebuilds the name from that ID on the next export.
        m_varInputName = ""
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, m_toField1Name) Then
        m_toField1 = lineItem.ResolvedID
        m_toField1Name = ""
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, m_toField2Name) Then
        m_toField2 = lineItem.ResolvedID
        m_toField2Name = ""
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.TargetField, m_toField3Name) Then
        m_toField3 = lineItem.ResolvedID
        m_toField3Name = ""
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, m_fromField1Name) Then
        m_fromField1 = lineItem.ResolvedID
        m_fromField1Name = ""
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, m_fromField2Name) Then
        m_fromField2 = lineItem.ResolvedID
        m_fromField2Name = ""
      End If

      If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, m_fromField3Name) Then
        m_fromField3 = lineItem.ResolvedID
        m_fromField3Name = ""
      End If
    End Sub

    ''' <summary>
    ''' Held in m_valOrUserRBSelect. Value (0) stores the matched field text, and User (1) lets
    ''' Execute turn that text into a user ID. Because Value is 0, it is also the setting of a new
    ''' instance.
    ''' </summary>
    Private Enum MyCBSelection As Integer
      Value
      User
    End Enum
  End Class
End Namespace
