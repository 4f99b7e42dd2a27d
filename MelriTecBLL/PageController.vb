' Forwards binding, row-count and paged-query requests unchanged to a data-access object that the
' factory creates for each instance, adding no checks or caching of its own.
Imports MelriTec.Common
Imports MelriTec.Model
Imports System.Data 

'一般统一放在命名空间

Public Class PageController
	
	Private dal As MelriTec.IDAL.IPageController = MelriTec.DALFactory.PageController.DataAccess.CreatePageController()
	'公共构造器，用于实例化dal成员，否则会产生对象引用实例找不到的错误


	Public Sub BindDBRep(ByVal sqlwhere As String, ByVal myDBRep As Object)
		dal.BindDBRep(sqlwhere, myDBRep)
	End Sub


	Public Function GetRowsNum(ByVal sql As String) As Integer
		Return dal.GetRowsNum(sql)
	End Function


	''' <summary>
	''' Page size, page number, order and filter are passed through unvalidated, so range handling
	''' rests with the data layer.
	''' </summary>
	Public Function GetRecordByPage(ByVal TableName As String, ByVal mainfldName As String, ByVal fldName As String, ByVal pageSize As Integer, ByVal currentPage As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet 
		Return dal.GetRecordByPage(TableName,mainfldName,fldName,pageSize,currentPage,strOrder,strWhere)
	End Function

End Class
