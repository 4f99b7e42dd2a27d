' Declares storage operations for MelriTec_Pay records: existence check, add, update, delete and
' fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Pay
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Pay)
    Sub Update(ByVal model As MelriTec_Pay)
    Sub Delete(ByVal id As Int32)
    ''' <summary>
    ''' This contract does not say what is returned when no record has the id.
    ''' </summary>
    Function GetModel(ByVal id As Int32) As MelriTec_Pay
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
