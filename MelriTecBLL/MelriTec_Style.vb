Imports MelriTec.Common
Imports MelriTec.Model

Public Class MelriTec_Style

#Region "构造函数"
	''' <summary>
	''' Set on construction from the factory's cached object, loaded by reflection on a cache miss;
	''' a load failure is thrown from New.
	''' </summary>
	Private ReadOnly dal As MelriTec.IDAL.IMelriTec_Style = DALFactory.MelriTec_Style.DataAccess.CreateMelriTec_Style()

#End Region

#Region "  成员方法"
	''' <summary>
	''' 是否存在该记录
	''' </summary>
	Public Function Exists(ByVal id As Integer) As Boolean
		Return dal.Exists(id)
	End Function

	''' <summary>
	''' 更新一条数据
	''' </summary>
	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Style)
		dal.Update(model)
	End Sub

	''' <summary>
	''' 得到一个对象实体
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Style
		Return dal.GetModel(id)
	End Function


	''' <summary>
	''' 获得数据列表
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet
		' strWhere reaches the data layer unchanged; this class offers no Add or Delete, only
		' reads and updates.
		Return dal.GetList(strWhere)
	End Function

#End Region

End Class
