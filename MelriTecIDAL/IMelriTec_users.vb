' Declares storage operations for MelriTec_users records: existence check, add, update, delete and
' fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_users
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_users)
    Sub Update(ByVal model As MelriTec_users)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_users
    Function GetList(ByVal strWhere As String) As DataSet
    ''' <summary>
    ''' In the paged overload, PageSize and PageIndex choose the slice. strOrder and strWhere are
    ''' passed through as text.
    ''' </summary>
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
