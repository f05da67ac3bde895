' Declares two calls that return DataSets, one built from a GroupCollection and one filled by
' running a SqlCommand with a BaseFilter.
Imports System.Data.SqlClient

Namespace Interfaces
Public Interface iGetAppliedGroup
    Function Get_AppliedGroupData(ByVal groups As GroupCollection) As DataSet
    ''' <summary>
    ''' ErrorCode and ErrorString are ByVal, so changes made inside do not reach the caller.
    ''' </summary>
    Function FillDataSet_Int(ByVal DataCmmd As SqlCommand, ByVal Filter As JalneVan.Filter.BaseFilter, ByVal DataSetName As String, ByVal ErrorCode As Integer, ByVal ErrorString As String) As DataSet
End Interface
End Namespace
