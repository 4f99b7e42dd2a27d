' Creates the configuration data-access object by reflection from the assembly named in the DAL
' app setting. It keeps the object in the web cache, so every later caller shares one instance.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Config
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
			Return objType
		End Function
		Public Shared Function CreateMelriTec_Config() As IMelriTec_Config
			' With DAL "A.B", the type "A.B.MelriTec_Config" must live in assembly "A.B".
			Dim ClassName As String = path + ".MelriTec_Config"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Config)
		End Function
	End Class
End Namespace
