' Sorts collections by a comma-separated list of property names, each optionally followed by ASC
' or DESC. CollectionSorter.Sort wraps the expression in an ObjectPropertyComparer and calls the
' target's own Sort method through late binding. The comparer tries each criterion in order and
' returns at the first one whose values differ. Values are read by reflection, or for FIELDn
' criteria on two File objects from the numbered field, typed as Decimal or Date when both files
' share a parent collection defining that field.
Imports JalneVan.Core

<Serializable()> _
Public Class ObjectPropertyComparer
    Implements IComparer

    ''' <summary>
    ''' Raw sort expression, re-parsed on every Compare call.
    ''' </summary>
    Dim m_PropertyName As String


    Sub New(ByVal PropertyName As String)
        m_PropertyName = PropertyName
    End Sub


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        'Deals with multiple sort criteria: Sort("LastName desc, FirstName")
        Dim xValue As Object = Nothing
        Dim yValue As Object = Nothing

        ' A later criterion only matters when every earlier one is equal or Nothing on both sides.
        Dim properties As String() = m_PropertyName.Split(",")

        For n As Long = 0 To properties.GetUpperBound(0)

            Dim Desc As Boolean = False
            properties(n) = properties(n).Trim()
            ' The suffix test ignores case and needs the leading space, so "Field3 desc" becomes
            ' "Field3" with Desc set. Without a suffix the criterion sorts ascending.
            If properties(n).ToUpper.EndsWith(" DESC") Then
                Desc = True
                properties(n) = Replace(properties(n), " DESC", String.Empty, 1, -1, CompareMethod.Text)
            ElseIf properties(n).ToUpper.EndsWith(" ASC") Then
                Desc = False
                properties(n) = Replace(properties(n), " ASC", String.Empty, 1, -1, CompareMethod.Text)
            End If


            ' Any failure while reading values, such as an unknown property name, makes the
            ' objects compare equal at once, skipping later criteria.
            Try

                ' FIELDn needs both objects to be File and something numeric after "FIELD", so
                ' "Field12" gives field 12. Any other criterion is read as a public property by
                ' reflection.
                If TypeOf (x) Is File AndAlso TypeOf (y) Is File _
                AndAlso properties(n).ToUpper.StartsWith("FIELD") AndAlso properties(n).Length >= 6 AndAlso IsNumeric(properties(n).Substring(5)) Then
                    '=====================================================================================================================================
                    'If property is a field then we need to see if it is a Number or DateField and properly compare them.
                    'This has to be done only within the context of files in same collection that are siblings.
                    Dim FileComparable As Boolean = False
                    Dim FieldNum As Integer = CInt(properties(n).Substring(5))
                    Dim xFile As File = CType(x, File)
                    Dim yFile As File = CType(y, File)

                    Dim XCollection = xFile.FindParent(FBEnumerations.ObjectType.AnyBaseCollection)
                    If XCollection IsNot Nothing Then
                        Dim YCollection = yFile.FindParent(FBEnumerations.ObjectType.AnyBaseCollection)
                        If YCollection IsNot Nothing Then

                            ' Typed comparison needs the very same parent collection, since the
                            ' field definitions are looked up on that one collection.
                            If XCollection Is YCollection Then

                                Dim FileCollect As FileCollection = CType(XCollection, FileCollection)
                                If FileCollect.Fields.Count > 0 Then

                                    Dim FieldInstance As Field = Nothing
                                    Try
                                        ' First throws when no field has this number. That
                                        ' exception is swallowed, FieldInstance stays Nothing, and
                                        ' the untyped fallback below is used.
                                        FieldInstance = FileCollect.Fields.OfType(Of Field).Where(Function(fld) fld.Number = FieldNum).First
                                    Catch ex As Exception
                                        'do nothing.
                                    End Try

                                    If FieldInstance IsNot Nothing Then
                                        If FieldInstance.Type = FBEnumerations.FieldType.AutoCounter Or FieldInstance.Type = FBEnumerations.FieldType.Number Then
                                            Dim fieldX As Decimal
                                            Dim fieldY As Decimal
                                            ' Both values must parse. Then "10" and "9" compare as
                                            ' 10 > 9, where as text "10" sorts first. Otherwise
                                            ' both use the raw field values.
                                            If Decimal.TryParse(xFile.Field(FieldNum), fieldX) AndAlso Decimal.TryParse(yFile.Field(FieldNum), fieldY) Then
                                                FileComparable = True
                                                xValue = fieldX
                                                yValue = fieldY
                                            End If
                                        ElseIf FieldInstance.Type = FBEnumerations.FieldType.DateField Then
                                            Dim fieldX As Date
                                            Dim fieldY As Date
                                            If Date.TryParse(xFile.Field(FieldNum), fieldX) AndAlso Date.TryParse(yFile.Field(FieldNum), fieldY) Then
                                                FileComparable = True
                                                xValue = fieldX
                                                yValue = fieldY
                                            End If

                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If


                    ' The untyped fallback works for any field number, defined or not, and fetches
                    ' the values through late binding.
                    If FileComparable = False Then
                        'this must be done to support anyfield number.
                        xValue = x.Field(FieldNum)
                        yValue = y.Field(FieldNum)
                    End If

                    '=====================================================================================================================================

                Else
                    'regular reflection for other properties.
                    xValue = x.GetType().GetProperty(properties(n)).GetValue(x, Nothing)
                    yValue = y.GetType().GetProperty(properties(n)).GetValue(y, Nothing)
                End If

            Catch ex As Exception
                'property doesn't exist.
                Return 0
            End Try

            ' Nothing sorts before any value even when Desc is set. Two Nothing values defer
            ' to the next criterion.
            If xValue IsNot Nothing And yValue Is Nothing Then
                Return 1
            ElseIf xValue Is Nothing And yValue IsNot Nothing Then
                Return -1
            ElseIf xValue Is Nothing And yValue Is Nothing Then
                Continue For
            End If

            ' Equal values defer to the next criterion.
            If xValue.Equals(yValue) Then
                Continue For
            End If


            ' DESC negates the result: 5 versus 3 gives 1 ascending and -1 descending.
            If Desc Then
                Return CInt(CType(xValue.CompareTo(yValue) * -1, IComparable))
            Else
                Return CInt(CType(xValue.CompareTo(yValue), IComparable))
            End If

        Next

        ' The loop has ended with no difference found. If the last values were both Nothing, the
        ' objects are equal.
        If xValue Is Nothing Then
            Return 0
        End If
        Return CInt(CType(xValue.CompareTo(yValue), IComparable))


    End Function


End Class


<Serializable()> _
  Public Class CollectionSorter


    Sub New()

    End Sub

    ''' <summary>
    ''' Obj must expose a Sort method that takes an IComparer, resolved at run time. Any failure is
    ''' rethrown as an FBException built from the original exception.
    ''' </summary>
    Public Sub Sort(ByVal Expression As String, ByVal Obj As Object)


        Try
            Obj.Sort(New ObjectPropertyComparer(Expression))
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try

    End Sub

End Class
