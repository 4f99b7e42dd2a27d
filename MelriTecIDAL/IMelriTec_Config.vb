' Declares storage operations for MelriTec_Config records: add, update, delete and fetch by Int32
' id, with lists returned as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Config
    Function Exists(ByVal id As Int32) As Boolean
    ''' <summary>
    ''' The id-less Exists and GetModel overloads leave the choice of record to each implementer.
    ''' </summary>
    Function Exists() As Boolean

    Sub Add(ByVal model As MelriTec_Config)
    Sub Update(ByVal model As MelriTec_Config)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Config
    Function GetModel() As MelriTec_Config
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
