' Declares storage operations for MelriTec_Orders records: existence check, add, update, delete
' and fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Orders
    Function Exists(ByVal id As Int32) As Boolean
    ''' <summary>
    ''' Update below takes no separate id, so the model alone must identify the record.
    ''' </summary>
    Sub Add(ByVal model As MelriTec_Orders)
    Sub Update(ByVal model As MelriTec_Orders)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Orders
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
