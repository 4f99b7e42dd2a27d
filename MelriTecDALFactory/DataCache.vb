' Thin shared wrappers over the application-wide ASP.NET cache, which the factories use to keep
' one object per key. A missing key reads back as Nothing, and each insert replaces any entry
' already under that key.
Imports System
Imports System.Resources
Imports System.Web
Imports System.Web.Caching

Public Class DataCache
	Public Shared Function GetCache(CacheKey As String) As Object
		Dim objCache As Cache = System.Web.HttpRuntime.Cache
		Return objCache(CacheKey)
	End Function

	Public Shared Sub SetCache(CacheKey As String, objObject As Object)
		Dim objCache As Cache = System.Web.HttpRuntime.Cache
		objCache.Insert(CacheKey, objObject)
	End Sub

	Public Shared Sub SetCache(CacheKey As String, objObject As Object, absoluteExpiration As DateTime, slidingExpiration As TimeSpan)
		Dim objCache As Cache = System.Web.HttpRuntime.Cache
		objCache.Insert(CacheKey, objObject, Nothing, absoluteExpiration, slidingExpiration)
	End Sub
End Class
