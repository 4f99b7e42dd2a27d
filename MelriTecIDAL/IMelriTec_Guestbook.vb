' Declares storage operations for MelriTec_Guestbook records: existence check, add, update, delete
' and fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Guestbook
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Guestbook)
    Sub Update(ByVal model As MelriTec_Guestbook)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Guestbook
    Function GetList(ByVal strWhere As String) As DataSet
    ''' <summary>
    ''' The paged overload does not say whether PageIndex starts at zero or one.
    ''' </summary>
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
