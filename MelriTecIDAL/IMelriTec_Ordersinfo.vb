Imports System
Imports System.Data
Imports MelriTec.Model
''' <summary>
''' This interface is separate from IMelriTec_Orders. Implementing one does not satisfy the
''' other, despite the matching members.
''' </summary>
Public Interface IMelriTec_Ordersinfo
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As MelriTec_Ordersinfo)
    Sub Update(ByVal model As MelriTec_Ordersinfo)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As MelriTec_Ordersinfo
    Function GetList(ByVal strWhere As String) As DataSet
    Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
End Interface
