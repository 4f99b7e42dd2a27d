' Declares paging helpers: a row count from a query string, one page of a named table as a
' DataSet, and filling a caller-supplied object.
Imports System
Imports System.Data
Public Interface IPageController

    ''' <summary>
    ''' myDBRep is typed Object, so its actual type is checked only at run time.
    ''' </summary>
    Sub BindDBRep(ByVal sqlwhere As String, ByVal myDBRep As Object)
    Function GetRowsNum(ByVal sql As String) As Integer
    Function GetRecordByPage( _
        ByVal TableName As String, _
        ByVal mainfldName As String, _
        ByVal fldName As String, _
        ByVal pageSize As Integer, _
        ByVal currentPage As Integer, _
        ByVal strOrder As String, _
        ByVal strWhere As String) As DataSet

End Interface
