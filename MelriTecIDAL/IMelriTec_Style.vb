' Declares storage operations for MelriTec_Style records: existence check, add, update, delete and
' fetch by Int32 id, and lists as DataSet rows.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Style
    Function Exists(ByVal id As Int32) As Boolean
    ''' <summary>
    ''' Add returns nothing, so a caller gets no new id back from it.
    ''' </summary>
    Sub Add(ByVal model As MelriTec_Style)
    Sub Update(ByVal model As MelriTec_Style)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Style
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
