''' <summary>
''' 上传 Banner：同 Logo，存为当前风格的 Css/{templates}/img/flash01.jpg
''' </summary>
Public Class Ashx_Edit_Banner
    Inherits Ashx_Edit_Logo

    Protected Overrides ReadOnly Property FileName() As String
        Get
            Return "flash01.jpg"
        End Get
    End Property

End Class
