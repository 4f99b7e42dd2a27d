Imports MelriTec.Common
Imports MelriTec.Model


Public Class View_Product	

    #Region "构造函数"
    Private ReadOnly dal As MelriTec.IDAL.IView_Product = DALFactory.View_Product.DataAccess.CreateView_Product()
    
    #End Region
    
    #Region "  成员方法"
''' <summary>
''' 是否存在该记录
''' </summary>
Public Function Exists(ByVal id As Integer) As Boolean

 Return dal.Exists(id)
End Function


''' <summary>
'增加一条数据
''' </summary>
Public Sub Add(ByVal model As MelriTec.Model.View_Product)
 dal.Add(model)
End Sub

''' <summary>
'更新一条数据
''' </summary>
Public Sub Update(ByVal model As MelriTec.Model.View_Product)
dal.Update(model)
End Sub

''' <summary>
'删除一条数据
''' </summary>
Public Sub Delete(ByVal id As Integer)
dal.Delete(id)
End Sub

''' <summary>
'得到一个对象实体
''' </summary>
Public Function GetModel(ByVal id As Integer) As MelriTec.Model.View_Product
Return dal.GetModel(id)
End Function

''' <summary>
''' 得到一个对象实体，带缓存
''' </summary>
Public Function GetModelByCache(ByVal id As Integer) As MelriTec.Model.View_Product
Dim CacheKey As String = "View_ProductModel-" & id
Dim objModel As Object = DataCache.GetCache(CacheKey)
If (objModel Is Nothing) Then
' Any failure in the lookup or the caching is thrown on to the caller; only a
' missing record gives Nothing.
objModel = dal.GetModel(id)
' Only non-null results are cached, so a missing id goes back to the data
' layer on every call.
If Not(objModel Is Nothing) Then
	Dim ModelCache As Integer = ConfigHelper.GetConfigInt("ModelCache")
	' Expiry is counted from insertion: with ModelCache set to 10, the entry
	' expires ten minutes after it is cached.
	DataCache.SetCache(CacheKey, objModel , DateTime.Now.AddMinutes(ModelCache), TimeSpan.Zero)
End If
End If
Return CType(objModel, MelriTec.Model.View_Product)
End Function


''' <summary>
''' 获得数据列表
''' </summary>
Public Function GetList(ByVal strWhere as string) as DataSet
Return dal.GetList(strWhere)
End Function 

Public Function GetAllList() as DataSet
' This returns whatever GetList gives for an empty filter.
Return GetList("")
End Function
    #End Region

End Class
