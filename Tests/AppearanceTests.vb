Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports Xunit

''' <summary>
''' 商城外观与设置（issue 6）：公告、提示、品牌、Logo/Banner、页脚、网站设置、模版
''' </summary>
<Collection("Site")>
Public Class AppearanceTests
	Private ReadOnly site As SiteFixture

	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	<Fact>
	Public Sub NoticeWindowSavesTitleAndTextForTheHomePage()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim title As String = "公告" & Guid.NewGuid().ToString("N").Substring(0, 6)
		Assert.Equal("1", admin.Post("ashx/edit_notice.ashx", "title", title, "notice", "满100 <包邮>"))
		Assert.Equal("满100 <包邮>", site.Scalar("select Notice from MelriTec_Style where id=1"))
		Assert.Equal(title, site.Scalar("select Title_Notice from MelriTec_Style where id=1"))
		' 窗口里的文字只编码一次，再次保存不会带上转义
		Dim win As String = admin.Get("window/edit_notice.aspx")
		Assert.Contains(">满100 &lt;包邮&gt;</textarea>", win)
		Assert.DoesNotContain("&amp;lt;", win)
		Dim home As String = site.NewBrowser().Get("Default.aspx")
		Assert.Contains(title, home)
		Assert.Contains("满100 &lt;包邮&gt;", home)
	End Sub

	<Fact>
	Public Sub TipsWindowSavesTitleAndTextForTheHomePage()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim text As String = "提示" & Guid.NewGuid().ToString("N").Substring(0, 6)
		Assert.Equal("1", admin.Post("ashx/edit_tips.ashx", "title", "<小贴士>", "tips", text))
		Assert.Equal("<小贴士>", site.Scalar("select Title_Tips from MelriTec_Style where id=1"))
		Dim win As String = admin.Get("window/edit_tips.aspx")
		Assert.Contains("value=""&lt;小贴士", win)
		Assert.DoesNotContain("&amp;lt;", win)
		Dim home As String = site.NewBrowser().Get("Default.aspx")
		Assert.Contains("&lt;小贴士&gt;", home)
		Assert.Contains(text, home)
	End Sub

	<Fact>
	Public Sub OnlyTheAdministratorSavesTheWindows()
		Dim before As Object = site.Scalar("select Notice from MelriTec_Style where id=1")
		Dim visitor As Browser = site.NewBrowser()
		Assert.NotEqual("1", visitor.Post("ashx/edit_notice.ashx", "title", "x", "notice", "visitor"))
		Assert.Equal(before, site.Scalar("select Notice from MelriTec_Style where id=1"))
		' 窗口本身也只对管理员打开：访客被送回首页
		visitor.Get("window/edit_notice.aspx")
		Assert.Equal(site.BaseUrl, visitor.LastUrl)
	End Sub

End Class
