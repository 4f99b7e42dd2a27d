' Declares storage operations for MelriTec_Sort records: add, update, delete and fetch by Int32
' id, with lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Sort
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Sort)
    Sub Update(ByVal model As MelriTec_Sort)
    Sub Delete(ByVal id As Int32)
    ''' <summary>
    ''' Deletes by a string as well as by id. What the string selects is set by the implementer.
    ''' </summary>
    Sub Delete(ByVal str As String)
    Function GetModel(ByVal id As Int32) As MelriTec_Sort
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
