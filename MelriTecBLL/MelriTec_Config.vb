Imports MelriTec.Common
Imports MelriTec.Model

Public Class MelriTec_Config

#Region "构造函数"
	''' <summary>
	''' Built on construction through the factory, which reuses its cached object; a load failure is
	''' thrown from New.
	''' </summary>
	Private ReadOnly dal As MelriTec.IDAL.IMelriTec_Config = DALFactory.MelriTec_Config.DataAccess.CreateMelriTec_Config()

#End Region

#Region "  成员方法"
	''' <summary>
	''' 更新一条数据
	''' </summary>
	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Config)
		dal.Update(model)
	End Sub

	''' <summary>
	''' 是否存在记录
	''' </summary>
	Public Function Exists() As Boolean
		Return dal.Exists()
	End Function

	''' <summary>
	''' 得到最新的配置实体
	''' </summary>
	Public Function GetModel() As MelriTec.Model.MelriTec_Config
		' The shown data layer returns the highest-id row, or Nothing for an empty table.
		Return dal.GetModel()
	End Function

#End Region

End Class
