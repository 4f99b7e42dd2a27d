' Returns the page-controller data-access object. The assembly named by the DAL app setting is
' loaded and its ".PageController" type is instantiated on the first call. That instance is kept
' in the web cache under its full type name and handed to every later caller.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace PageController
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
            ' Two requests that miss together each create an instance, and the later insert
            ' replaces the earlier one.
            If objType Is Nothing Then
                ' Any failure during load, creation or caching is thrown on to the caller.
                objType = Assembly.Load(path).CreateInstance(CacheKey)
                DataCache.SetCache(CacheKey, objType)
                Return objType
            Else
                Return objType
            End If
		End Function
		Public Shared Function CreatePageController() As IPageController
			Dim ClassName As String = path + ".PageController"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IPageController)
		End Function
	End Class
End Namespace
