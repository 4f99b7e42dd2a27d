' Declares storage operations for MelriTec_Img records: add, update, delete and fetch by Int32 id,
' with lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Img
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Img)
    Sub Update(ByVal model As MelriTec_Img)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Img
    ''' <summary>
    ''' Fetches by a string instead of an id. What the string must match is set by the implementer.
    ''' </summary>
    Function GetModel(ByVal str As String) As MelriTec_Img
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
