' Builds the category data-access object by reflection. It loads the assembly named in the DAL app
' setting and creates the type named by that setting plus ".MelriTec_Category". The object is then
' kept in the web cache under its full type name, so later calls get the same instance.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Category
    Public NotInheritable Class DataAccess
        ''' <summary>
        ''' Read once, when the class is first used.
        ''' </summary>
        Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
        Public Shared Function CreateObject(path As String, CacheKey As String) As Object
            Dim objType As Object = DataCache.GetCache(CacheKey)
            If objType Is Nothing Then
                objType = Assembly.Load(path).CreateInstance(CacheKey)
                DataCache.SetCache(CacheKey, objType)
            End If
            Return objType
        End Function
        Public Shared Function CreateMelriTec_Category() As IMelriTec_Category
            ' With DAL set to "MelriTec.OleDbDAL", this gives "MelriTec.OleDbDAL.MelriTec_Category".
            Dim ClassName As String = path + ".MelriTec_Category"
            Dim objType As Object = CreateObject(path, ClassName)
            ' A load failure has already been thrown by CreateObject.
            Return DirectCast(objType, IMelriTec_Category)
        End Function
    End Class
End Namespace
