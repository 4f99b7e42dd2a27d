Imports MelriTec.Common
Imports MelriTec.Model

Public Class MelriTec_Guestbook

#Region "构造函数"
	''' <summary>
	''' Set each time an instance is built; the factory hands back the object cached under the DAL
	''' setting plus ".MelriTec_Guestbook", loading it by reflection on a miss, so a load error is
	''' thrown from New and instances usually share one object.
	''' </summary>
	Private ReadOnly dal As MelriTec.IDAL.IMelriTec_Guestbook = DALFactory.MelriTec_Guestbook.DataAccess.CreateMelriTec_Guestbook()

#End Region

#Region "  成员方法"
	''' <summary>
	''' 是否存在该记录
	''' </summary>
	Public Function Exists(ByVal id As Integer) As Boolean
		Return dal.Exists(id)
	End Function

	''' <summary>
	''' 增加一条数据
	''' </summary>
	Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Guestbook)
		dal.Add(model)
	End Sub

	''' <summary>
	''' 更新一条数据
	''' </summary>
	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Guestbook)
		dal.Update(model)
	End Sub

	''' <summary>
	''' 删除一条数据
	''' </summary>
	Public Sub Delete(ByVal id As Integer)
		dal.Delete(id)
	End Sub

	''' <summary>
	''' 得到一个对象实体
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Guestbook
		Return dal.GetModel(id)
	End Function


	''' <summary>
	''' 获得数据列表
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet
		' The filter text goes to the data layer as given, with no checks here.
		Return dal.GetList(strWhere)
	End Function

#End Region

End Class
