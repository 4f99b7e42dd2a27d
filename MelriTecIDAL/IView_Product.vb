' Declares storage operations for View_Product records: existence check, add, update, delete and
' fetch by id. It offers only the unpaged GetList.
Imports System
Imports System.Data
Imports MelriTec.Model
Public Interface IView_Product
    Function Exists(ByVal id As Int32) As Boolean
    Sub Add(ByVal model As View_Product)
    Sub Update(ByVal model As View_Product)
    Sub Delete(ByVal id As Int32)
    Function GetModel(ByVal id As Int32) As View_Product
    Function GetList(ByVal strWhere As String) As DataSet
End Interface
