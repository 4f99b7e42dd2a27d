' Declares storage operations for MelriTec_Other records: existence check, add, update, delete and
' fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Other
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Other)
    Sub Update(ByVal model As MelriTec_Other)
    ''' <summary>
    ''' Delete takes only the id. What happens when no record has that id is not fixed by this
    ''' contract.
    ''' </summary>
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Other
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
