Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IMelriTec_Category
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Category)
    Sub Update(ByVal model As MelriTec_Category)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Category
    ''' <summary>
    ''' Both GetList overloads return a DataSet, not MelriTec_Category models. Callers must read
    ''' rows by column.
    ''' </summary>
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
