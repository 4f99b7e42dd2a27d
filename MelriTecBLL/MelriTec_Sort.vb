Imports MelriTec.Common
Imports MelriTec.Model

Public Class MelriTec_Sort

#Region "构造函数"
	''' <summary>
	''' Created per instance through the factory, which returns its cached object or loads the class
	''' by reflection; load failures are thrown from New.
	''' </summary>
	Private ReadOnly dal As MelriTec.IDAL.IMelriTec_Sort = DALFactory.MelriTec_Sort.DataAccess.CreateMelriTec_Sort()

#End Region

#Region "  成员方法"
	''' <summary>
	''' 增加一条数据
	''' </summary>
	Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Sort)
		dal.Add(model)
	End Sub

	''' <summary>
	''' 更新一条数据
	''' </summary>
	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Sort)
		dal.Update(model)
	End Sub

	''' <summary>
	''' 得到一个对象实体
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Sort
		Return dal.GetModel(id)
	End Function

	''' <summary>
	''' 按条件删除数据
	''' </summary>
	Public Sub Delete(ByVal str As String)
		' Removes by a condition string, not an id; the string is forwarded unchanged and this
		' class has no id-based Delete.
		dal.Delete(str)
	End Sub

	''' <summary>
	''' 获得数据列表
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet
		Return dal.GetList(strWhere)
	End Function

#End Region

End Class
