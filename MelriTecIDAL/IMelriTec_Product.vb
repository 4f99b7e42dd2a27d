' Declares storage operations for MelriTec_Product records: existence check, add, update, delete
' and fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Product
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Product)
    Sub Update(ByVal model As MelriTec_Product)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Product
    ''' <summary>
    ''' Returns raw DataSet rows rather than MelriTec_Product models, so callers read columns by
    ''' name.
    ''' </summary>
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
