' Creates the sort data-access object from the assembly named in the DAL app setting. It reuses
' that single instance from the web cache on later calls.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Sort
	Public NotInheritable Class DataAccess
		''' <summary>
		''' Read once at class initialization; the CreateObject parameter with the same name hides
		''' this field.
		''' </summary>
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				' Errors are thrown on to the caller.
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Sort() As IMelriTec_Sort
			Dim ClassName As String = path + ".MelriTec_Sort"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Sort)
		End Function
	End Class
End Namespace
