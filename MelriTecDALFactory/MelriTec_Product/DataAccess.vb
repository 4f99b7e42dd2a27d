' Returns the product data-access object, loaded by reflection from the assembly named in the DAL
' app setting. It is held in the web cache under its full type name for reuse by later calls.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Product
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            ' The same object goes to every caller, across requests.
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Product() As IMelriTec_Product
			' With DAL set to "MelriTec.OleDbDAL", this loads "MelriTec.OleDbDAL.MelriTec_Product".
			Dim ClassName As String = path + ".MelriTec_Product"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Product)
		End Function
	End Class
End Namespace
