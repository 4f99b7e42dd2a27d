' Returns the product-view data-access object by loading the assembly named in the DAL app setting
' and creating its ".View_Product" type. The object is cached under that full type name, so
' repeated calls reuse one instance.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace View_Product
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
        Public Shared Function CreateView_Product() As IView_Product
            ' With DAL "A.B", both the key and the type name are "A.B.View_Product", with no
            ' MelriTec_ prefix.
            Dim ClassName As String = path + ".View_Product"
            ' One shared cached instance is returned; a load failure is thrown.
            Dim objType As Object = CreateObject(path, ClassName)
            Return DirectCast(objType, IView_Product)
        End Function
    End Class
End Namespace
