Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Security.Cryptography
Imports System.Web.HttpContext
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

''' <summary>
''' Page subclass so that Server.MapPath is available; every path argument below is a virtual or
''' app-relative path that is mapped to a physical path before any file or folder work.
''' </summary>
Public Class Class_html
	Inherits System.Web.UI.Page
	'类型字符串
	Private file_name As String
	''' <summary>
	''' Only a setter exists; html() joins the value onto its folder argument, so set it before each
	''' call to html().
	''' </summary>
	Public WriteOnly Property filename() As String
		Set(ByVal value As String)
			file_name = value
		End Set
	End Property

	'判断路径
	Public Function checkfolder(ByVal url As String) As Boolean
		' Appending an empty string turns a Nothing argument into "" so the string calls below do
		' not throw.
		url = url & ""
		Try
			url = Server.MapPath(url)
			If Right(url, 1) <> "\" Then url = url & "\"
			Dim folderpath As String = url.Substring(0, url.LastIndexOf("\"))
			If Not Directory.Exists(folderpath) Then
				Return False
			Else
				Return True
			End If
		Catch ex As Exception
			' A MapPath failure, such as a path outside the application, reports False instead of
			' throwing.
			Return False
		End Try
	End Function

	'创建路径
	Public Function addfolder(ByVal url As String) As Boolean
		url = url & ""
		Try
			url = Server.MapPath(url)
			If Right(url, 1) <> "\" Then url = url & "\"
			Dim folderpath As String = url.Substring(0, url.LastIndexOf("\"))
			If Not Directory.Exists(folderpath) Then
				' CreateDirectory also creates any missing parent folders.
				Directory.CreateDirectory(folderpath)
			End If
		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

	'判断文件是否存在
	Public Function Exists(ByVal url As String) As Boolean
		url = url & ""
		' A blank or whitespace path returns False without reaching MapPath.
		If url.Trim() = "" Then
			Return False
		Else
			url = Server.MapPath(url)
			If File.Exists(url) Then
				Return True
			Else
				Return False
			End If
		End If
	End Function
	'删除文件
	Public Sub Delete(ByVal url As String)
		url = url & ""
		' A blank path does nothing, and a file that does not exist is ignored without error.
		If url.Trim() = "" Then
		Else
			url = Server.MapPath(url)
			If File.Exists(url) Then
				File.Delete(url)
			End If
		End If
	End Sub
	'创建html文件
	Public Function html(ByVal url As String, ByVal content As String) As Boolean
		Try
			url = url & ""
			url = Server.MapPath(url)
			If Right(url, 1) <> "\" Then url = url & "\"
			' jsconfirm only writes a script into the response and does not wait for the user, so
			' the existing file is overwritten in this request either way.
			If File.Exists(url & file_name) Then jsconfirm("原文件已存在，是否覆盖？")
			' FileMode.Create truncates an existing file; WriteLine adds a line break after the
			' content.
			Using fs As FileStream = File.Open(url & file_name, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite), sw As New StreamWriter(fs, System.Text.Encoding.GetEncoding("utf-8"))
				sw.WriteLine(content.ToString())
			End Using
		Catch ex As Exception
			' Any failure returns False, including a Nothing content, which throws on ToString.
			Return False
		End Try
		Return True
	End Function

	'弹出一个警告窗口
	Private Sub jsalert(ByVal str As String)
		' The text is placed inside a single-quoted JavaScript literal without escaping, so str
		' must not contain a quote or line break.
		HttpContext.Current.Response.Write("<script>alert('" & str & "')</script>")
	End Sub

	'弹出一个带确定、取消按钮的窗口
	Private Sub jsconfirm(ByVal str As String)
		' If the user cancels, the browser goes back one history entry.
		HttpContext.Current.Response.Write("<script>if (confirm('" & str & "')==false){history.go(-1);}</script>")
	End Sub
	'格式Html
	Public Function formathtml(ByVal tfile As String, ByVal sfile As String, ByVal hformat As String()) As Boolean
		' The template is read in full, each "$htmlformat[i]" is replaced by hformat(i), and the
		' result is written to the output path. For example, {"Title","Body"} fills
		' "$htmlformat[0]" and "$htmlformat[1]".
		Try
			sfile = Server.MapPath(sfile)
			tfile = Server.MapPath(tfile)
			If tfile.Length < 1 Or sfile.Length < 1 Then
				Return False
			End If
			' A missing template returns False before the output file is touched.
			If Not File.Exists(tfile) Then
				Return False
			End If
			Dim readStr As String
			'tfile
			Dim sr As New StreamReader(tfile, System.Text.Encoding.GetEncoding("utf-8"))
			Dim ts As New StringBuilder()
			readStr = sr.ReadToEnd()
			ts.Append(readStr)
			sr.Close()
			Dim i As Integer
			For i = 0 To hformat.Length - 1
				' Replacement runs in index order, so a placeholder of a later index inside an
				' earlier value is also replaced. The closing bracket keeps "$htmlformat[1]" from
				' matching "$htmlformat[10]".
				ts.Replace("$htmlformat[" & i & "]", hformat(i))
			Next
			'sfile
			Dim folderpath As String = sfile.Substring(0, sfile.LastIndexOf("\"))
			If Not Directory.Exists(folderpath) Then
				Directory.CreateDirectory(folderpath)
			End If
			Using fs As FileStream = File.Open(sfile, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite), sw As New StreamWriter(fs, System.Text.Encoding.GetEncoding("utf-8"))
				sw.WriteLine(ts.ToString())
			End Using
			Return True
		Catch
			' Any exception, for example a Nothing hformat, becomes False.
			Return False
		End Try
	End Function

	'生成缩略图   
    Public Sub MakeThumbnail(ByVal originalImagePath As String, ByVal thumbnailPath As String, ByVal width As Integer, ByVal height As Integer, ByVal mode As String)
        ' Loaded outside the Try, so if loading fails the exception reaches the caller and there
        ' is nothing to dispose.
        Dim originalImage As System.Drawing.Image = System.Drawing.Image.FromFile(originalImagePath)
        Dim bitmap As System.Drawing.Bitmap = Nothing
        Dim g As System.Drawing.Graphics = Nothing
        Try
            Dim towidth As Integer = width
            Dim toheight As Integer = height

            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim ow As Integer = originalImage.Width
            Dim oh As Integer = originalImage.Height

            ' "HW" and any unknown mode stretch to exactly width by height. "W" derives the
            ' height: an 800x600 image at width 200 gives CInt(600*200/800) = 150. "H" derives the
            ' width in the same way.
            Select Case mode
                Case "HW"
                    '指定高宽缩放（可能变形）                
                Case "W"
                    '指定宽，高按比例                    
                    toheight = CInt(originalImage.Height * width / originalImage.Width)
                Case "H"
                    '指定高，宽按比例
                    towidth = CInt(originalImage.Width * height / originalImage.Height)
                Case "Cut"
                    '指定高宽裁减（不变形）                
                    If CDbl(originalImage.Width) / CDbl(originalImage.Height) > CDbl(towidth) / CDbl(toheight) Then
                        oh = originalImage.Height
                        ow = CInt(originalImage.Height * towidth / toheight)
                        y = 0
                        x = CInt((originalImage.Width - ow) / 2)
                    Else
                        ow = originalImage.Width
                        ' Taller source, for example 600x800 into 200x200: ow = 600, oh =
                        ' CInt(600*200/200) = 600, y = 100.
                        oh = CInt(originalImage.Width * height / towidth)
                        x = 0
                        y = CInt((originalImage.Height - oh) / 2)
                    End If
                Case Else
            End Select

            '新建一个bmp图片
            bitmap = New System.Drawing.Bitmap(towidth, toheight)

            '新建一个画板
            g = System.Drawing.Graphics.FromImage(bitmap)

            '设置高质量插值法
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High

            '设置高质量,低速度呈现平滑程度
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

            '清空画布并以透明背景色填充
            g.Clear(System.Drawing.Color.Transparent)

            '在指定位置并且按指定大小绘制原图片的指定部分
            g.DrawImage(originalImage, New System.Drawing.Rectangle(0, 0, towidth, toheight), New System.Drawing.Rectangle(x, y, ow, oh), System.Drawing.GraphicsUnit.Pixel)

            '保存缩略图
            Select Case LCase(System.IO.Path.GetExtension(originalImagePath))
                ' The output format follows the source extension, not thumbnailPath. Anything
                ' other than .gif, such as .png, is saved as JPEG data.
                Case ".jpg"
                    bitmap.Save(thumbnailPath, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case ".jpeg"
                    bitmap.Save(thumbnailPath, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case ".gif"
                    bitmap.Save(thumbnailPath, System.Drawing.Imaging.ImageFormat.Gif)
                Case Else
                    bitmap.Save(thumbnailPath, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Select
        Finally
            ' Finally releases the lock that FromFile holds on the source file, even when Save
            ' fails.
            originalImage.Dispose()
            If bitmap IsNot Nothing Then bitmap.Dispose()
            If g IsNot Nothing Then g.Dispose()
        End Try
    End Sub 'MakeThumbnail

End Class
