Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports Xunit

''' <summary>
''' 商城外观与设置：公告、提示、品牌、Logo/Banner、页脚、网站设置、模版
''' </summary>
<Collection("Site")>
Public Class AppearanceTests
	''' <summary>
	''' Shared fixture handed in by xUnit for the "Site" collection. Every test here reaches the
	''' running site, its database and its files on disk through it, and xUnit does not run tests of
	''' one collection in parallel, so tests that change site-wide rows cannot overlap.
	''' </summary>
	Private ReadOnly site As SiteFixture

	''' <summary>
	''' xUnit builds a new instance of this class for each test and passes the same collection
	''' fixture to each one.
	''' </summary>
	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	''' <summary>
	''' The notice text carries angle brackets so the test can check three forms of it. The database
	''' holds it raw, the edit window encodes it once, and the home page encodes it too. The six
	''' GUID characters in the title keep text left by an earlier run from passing the home-page
	''' check.
	''' </summary>
	<Fact>
	Public Sub NoticeWindowSavesTitleAndTextForTheHomePage()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim title As String = "公告" & Guid.NewGuid().ToString("N").Substring(0, 6)
		' The handler answers the text 1 when it saves. Style row 1 is the row the handler writes
		' and the row the checks below read.
		Assert.Equal("1", admin.Post("ashx/edit_notice.ashx", "title", title, "notice", "满100 <包邮>"))
		' The brackets come back unescaped, so the notice is stored as typed and encoding happens
		' only when a page renders it.
		Assert.Equal("满100 <包邮>", site.Scalar("select Notice from MelriTec_Style where id=1"))
		Assert.Equal(title, site.Scalar("select Title_Notice from MelriTec_Style where id=1"))
		' 窗口里的文字只编码一次，再次保存不会带上转义
		Dim win As String = admin.Get("window/edit_notice.aspx")
		' If the text were encoded twice, the window would show &amp;lt;, and each later save from
		' that window would store one more layer of escaping.
		Assert.Contains(">满100 &lt;包邮&gt;</textarea>", win)
		Assert.DoesNotContain("&amp;lt;", win)
		' A fresh browser has no sign-in cookie, so this is the home page as an anonymous visitor
		' sees it.
		Dim home As String = site.NewBrowser().Get("Default.aspx")
		Assert.Contains(title, home)
		Assert.Contains("满100 &lt;包邮&gt;", home)
	End Sub

	''' <summary>
	''' Same round trip as the notice, but the markup sits in the title, which the window renders
	''' inside an input's value attribute rather than a textarea.
	''' </summary>
	<Fact>
	Public Sub TipsWindowSavesTitleAndTextForTheHomePage()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim text As String = "提示" & Guid.NewGuid().ToString("N").Substring(0, 6)
		Assert.Equal("1", admin.Post("ashx/edit_tips.ashx", "title", "<小贴士>", "tips", text))
		Assert.Equal("<小贴士>", site.Scalar("select Title_Tips from MelriTec_Style where id=1"))
		Dim win As String = admin.Get("window/edit_tips.aspx")
		' Only the start of the attribute is matched. That is enough to show the bracket is
		' encoded once inside value="…".
		Assert.Contains("value=""&lt;小贴士", win)
		Assert.DoesNotContain("&amp;lt;", win)
		Dim home As String = site.NewBrowser().Get("Default.aspx")
		Assert.Contains("&lt;小贴士&gt;", home)
		Assert.Contains(text, home)
	End Sub

	''' <summary>
	''' The row's Notice value is read before the visitor tries to post, so the test can prove
	''' afterwards that nothing was written.
	''' </summary>
	<Fact>
	Public Sub OnlyTheAdministratorSavesTheWindows()
		Dim before As Object = site.Scalar("select Notice from MelriTec_Style where id=1")
		Dim visitor As Browser = site.NewBrowser()
		visitor.Post("ashx/edit_notice.ashx", "title", "x", "notice", "visitor")
		' A refused request ends with the visitor on the site root, so the last URL after the post
		' equals the base URL. The handler's reply body is not checked.
		Assert.Equal(site.BaseUrl, visitor.LastUrl)
		Assert.Equal(before, site.Scalar("select Notice from MelriTec_Style where id=1"))
		' 窗口本身也只对管理员打开：访客被送回首页
		visitor.Get("window/edit_notice.aspx")
		Assert.Equal(site.BaseUrl, visitor.LastUrl)
	End Sub

	''' <summary>
	''' A brand is a product row with Sty 2, plus an image row with sty 2 that points at it through
	''' proid. The link uses a whole GUID, so the lookups by Url below find only this test's brand.
	''' </summary>
	<Fact>
	Public Sub BrandWindowAddsChangesAndDeletesTheHomePageBrands()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim title As String = "品牌" & Guid.NewGuid().ToString("N").Substring(0, 6)
		Assert.Equal("1", admin.Post("ashx/edit_brand.ashx", "title", title))
		Assert.Equal(title, site.Scalar("select Title_brannd from MelriTec_Style where id=1"))
		Dim link As String = "http://" & Guid.NewGuid().ToString("N") & ".example/"
		' An id of 0 asks the handler to create a new brand from the uploaded file and the link.
		Assert.Equal("1", AdminUpload("ashx/edit_brand_img.ashx", Gif, "id", "0", "url", link))
		Dim id As Long = site.Scalar("select id from MelriTec_Product where Sty=2 and Url='" & link & "'")
		Dim imgurl As String = site.Scalar("select imgurl from MelriTec_Img where sty=2 and proid=" & id)
		' The stored imgurl is site-relative. Trimming its leading slash makes it a path under the
		' site root, whose bytes must equal the uploaded GIF.
		Assert.Equal(Gif, File.ReadAllBytes(Path.Combine(site.Root, imgurl.TrimStart("/"c))))
		' The home page prefixes the stored path with "/.", so an imgurl of "/UpFile/a.gif"
		' renders as src="/./UpFile/a.gif".
		Assert.Contains("<a href=""" & link & """><img src=""/." & imgurl & """", site.NewBrowser().Get("Default.aspx"))
		Dim win As String = admin.Get("window/edit_brand.aspx")
		Assert.Contains("value=""" & title & """", win)
		' The window writes one upload call per brand, keyed by the brand's product id.
		Assert.Contains("ajaxFileUpload(" & id & ")", win)
		' 只改链接：图片不变
		Assert.Equal("1", AdminUpload("ashx/edit_brand_img.ashx", Nothing, "id", id.ToString(), "url", link & "new"))
		Dim home As String = site.NewBrowser().Get("Default.aspx")
		Assert.Contains("<a href=""" & link & "new""><img src=""/." & imgurl & """", home)
		Assert.Contains(title, home)
		' Deleting the brand also removes its image rows, and its link drops off the home page.
		Assert.Equal("1", admin.Post("ashx/del_brand.ashx", "id", id.ToString()))
		Assert.Equal(0L, site.Scalar("select count(*) from MelriTec_Img where proid=" & id))
		Assert.DoesNotContain(link, site.NewBrowser().Get("Default.aspx"))
	End Sub

	''' <summary>
	''' A new brand (id 0) sent without a file is refused with 0 and leaves no product row for its
	''' link.
	''' </summary>
	<Fact>
	Public Sub BrandsNeedALogoAndOnlyBrandsAreChangedOrDeleted()
		Assert.Equal("0", AdminUpload("ashx/edit_brand_img.ashx", Nothing, "id", "0", "url", "http://nologo.example/"))
		Assert.Equal(0L, site.Scalar("select count(*) from MelriTec_Product where Url='http://nologo.example/'"))
		Dim name As String = "产品" & Guid.NewGuid().ToString("N")
		' A plain product with Sty 0 stands in as a non-brand row for the brand handlers to
		' refuse.
		site.Exec("insert into MelriTec_Product (name, Sty) values ('" & name & "', 0)")
		Dim id As String = site.Scalar("select id from MelriTec_Product where name='" & name & "'").ToString()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Assert.Equal("0", admin.Post("ashx/del_brand.ashx", "id", id))
		Assert.Equal("0", AdminUpload("ashx/edit_brand_img.ashx", Gif, "id", id, "url", "http://x.example/"))
		' The refused image upload must not set a link on the plain product, so its Url stays
		' null.
		Assert.Equal(1L, site.Scalar("select count(*) from MelriTec_Product where id=" & id & " and Url is null"))
	End Sub

	''' <summary>
	''' Each entry names the handler, the img element id and the file name under Css/default/img.
	''' </summary>
	<Fact>
	Public Sub LogoAndBannerUploadsReplaceTheHomePageImages()
		For Each up As String() In {New String() {"edit_logo", "img_logo", "logo.jpg"}, New String() {"edit_banner", "img_banner", "flash01.jpg"}}
			' Sixteen GUID bytes are appended to the GIF so each run uploads different content.
			' Matching bytes below then prove the file was replaced, not left over from a past
			' run.
			Dim bytes As Byte() = Gif.Concat(Guid.NewGuid().ToByteArray()).ToArray()
			Assert.Equal("1", AdminUpload("ashx/" & up(0) & ".ashx", bytes))
			Dim home As String = site.NewBrowser().Get("Default.aspx")
			Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(site.Root, "Css", "default", "img", up(2))))
			' The alternation accepts either attribute layout: src first with the id later in the
			' tag, or id immediately followed by src.
			Assert.Matches("<img[^>]*src=""/Css/default/img/" & up(2) & """[^>]*id=""" & up(1) & """|<img id=""" & up(1) & """ src=""/Css/default/img/" & up(2) & """", home)
			' A separate HTTP fetch checks that the site serves the new bytes at that URL, not
			' just that the file on disk changed.
			Assert.Equal(bytes, New HttpClient().GetByteArrayAsync(site.BaseUrl & "Css/default/img/" & up(2)).Result)
			Assert.Contains("src=""/Css/default/img/" & up(2) & """", site.SignedIn("admin", "admin123").Get("window/" & up(0) & ".aspx"))
		Next
		' 没有选择文件时不改动图片
		Assert.Equal("0", AdminUpload("ashx/edit_logo.ashx", Nothing))
	End Sub

	''' <summary>
	''' Footer and ICP text live in the newest config row, which "order by id desc" puts first.
	''' Random.Next excludes its upper bound, so the ICP number always has five digits.
	''' </summary>
	<Fact>
	Public Sub FooterAndIcpWindowsSaveTheTextOfEveryFooter()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim key As String = "关于" & Guid.NewGuid().ToString("N").Substring(0, 6)
		Dim fooder As String = "<b>" & key & "</b>"
		Dim icp As String = "京ICP备" & New Random().Next(10000, 99999) & "号"
		Assert.Equal("1", admin.Post("ashx/edit_fooder.ashx", "fooder", fooder))
		Assert.Equal("1", admin.Post("ashx/edit_icp.ashx", "icp", icp))
		Assert.Equal(fooder, site.Scalar("select fooder from MelriTec_Config order by id desc"))
		Assert.Equal(icp, site.Scalar("select icp from MelriTec_Config order by id desc"))
		' The edit window's textarea shows the footer markup encoded once.
		Assert.Contains("&lt;b&gt;" & key & "&lt;/b&gt;</textarea>", admin.Get("window/edit_fooder.aspx"))
		Assert.Contains("value=""" & icp & """", admin.Get("window/edit_icp.aspx"))
		Dim home As String = site.NewBrowser().Get("Default.aspx")
		' The home page writes the footer HTML raw inside footer_text, so the <b> tags appear
		' unencoded there.
		Assert.Contains("<div class=""footer_text"">" & fooder, home)
		Assert.Contains(icp & "</div>", home)
	End Sub

	''' <summary>
	''' The nine columns are captured first and written back in Finally. Other tests in the
	''' collection share this database, and would otherwise find the shop closed.
	''' </summary>
	<Fact>
	Public Sub SettingsPageSavesTheSiteAndClosingSendsVisitorsToTheErrorPage()
		Dim columns As String() = {"sitename", "url", "Currency", "keywords", "copyright", "Title", "Description", "isclose", "closetips"}
		Dim before As New Dictionary(Of String, String)
		For Each c As String In columns
			' Convert.ToString turns a database null into an empty string, so a null column is
			' written back as ''.
			before(c) = Convert.ToString(site.Scalar("select " & c & " from MelriTec_Config order by id desc"))
		Next
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim tips As String = "维护中" & Guid.NewGuid().ToString("N").Substring(0, 6)
		Try
			' isclose 1 closes the shop, and closetips is the message visitors are sent to.
			Assert.Equal("1", admin.Post("ashx/edit_config.ashx", "sitename", "小店", "url", "http://shop.example/", "currency", "$", "keywords", "关键字", "copyright", "版权",
				"title", "商店标题", "description", "描述", "isclose", "1", "closetips", tips))
			Assert.Equal("$", site.Scalar("select Currency from MelriTec_Config order by id desc"))
			Assert.Equal(tips, site.Scalar("select closetips from MelriTec_Config order by id desc"))
			' 表单按值选中保存的货币和状态
			Dim page As String = admin.Get("Get_Config.aspx")
			' The settings form selects the saved currency and the closed radio button by their
			' stored values.
			Assert.Contains("<option selected=""selected"" value=""$"">", page)
			Assert.Contains("value=""1"" checked=""checked""", page)
			Assert.Contains("value=""商店标题""", page)
			Dim visitor As String = site.NewBrowser().Get("Default.aspx")
			' While the shop is closed, the visitor's home page begins with a script that moves
			' the parent frame to the error page, carrying the URL-encoded tips.
			Assert.StartsWith("<script>parent.location.href='/Error.aspx?Error_Str=" & System.Web.HttpUtility.UrlEncode(tips) & "'</script>", visitor)
			' 关闭时管理员在出错页登录，再进入后台
			Dim closed As Browser = site.NewBrowser()
			Dim errorPage As String = closed.Get("Error.aspx?Error_Str=" & System.Web.HttpUtility.UrlEncode(tips))
			Assert.Contains(tips, errorPage)
			' The error page carries a login form, so an administrator can still sign in while the
			' shop is closed.
			Assert.Contains("id=""login_pwd""", errorPage)
			Assert.Equal("1", closed.Post("ashx/login.ashx", "userName", "admin", "userPwd", "admin123"))
			' Once signed in, the same error page offers a link into the back office at Get.aspx.
			Assert.Contains("<a href=""/Get.aspx"">", closed.Get("Error.aspx?Error_Str=" & System.Web.HttpUtility.UrlEncode(tips)))
			Assert.Contains("value=""商店标题""", closed.Get("Get_Config.aspx"))
			' 管理页面与窗口不受关闭影响
			Assert.DoesNotContain("Error.aspx", admin.Get("Get.aspx"))
			Assert.DoesNotContain("Error.aspx", admin.Get("window/edit_notice.aspx"))
		Finally
			For Each c As String In columns
				' Single quotes are doubled for the SQL literal. The update has no where clause,
				' so every config row gets the saved value.
				site.Exec("update MelriTec_Config set " & c & "='" & before(c).Replace("'", "''") & "'")
			Next
		End Try
		' This runs only when nothing above threw, and confirms the restored settings reopened the
		' shop.
		Assert.DoesNotContain("Error.aspx", site.NewBrowser().Get("Default.aspx"))
	End Sub

	''' <summary>
	''' The test adds its own style row, whose unique Nickname and notice title identify it on the
	''' pages. The current StyleID and the admin's styleid are saved and put back in Finally.
	''' </summary>
	<Fact>
	Public Sub TemplatePageChoosesTheShopStyle()
		Dim name As String = "模版" & Guid.NewGuid().ToString("N").Substring(0, 6)
		site.Exec("insert into MelriTec_Style (templates, Nickname, Title_Notice, Notice, Title_Tips, Tips, Title_brannd, DisBrand, Imgurl) values ('default', '" & name & "', '" & name & "公告', '', '', '', '', 1, '')")
		Dim id As String = site.Scalar("select id from MelriTec_Style where Nickname='" & name & "'").ToString()
		Dim styleBefore As Object = site.Scalar("select StyleID from MelriTec_Config order by id desc")
		Dim adminStyleBefore As Object = site.Scalar("select styleid from MelriTec_users where userName='admin'")
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Try
			Assert.Contains("choose(" & id & ")", admin.Get("Get_template.aspx"))
			site.NewBrowser().Post("ashx/choose_template.ashx", "id", id)
			' The anonymous post above and this unknown id of 99999 must both leave StyleID as it
			' was, which the next line checks.
			Assert.Equal("0", admin.Post("ashx/choose_template.ashx", "id", "99999"))
			Assert.Equal(styleBefore, site.Scalar("select StyleID from MelriTec_Config order by id desc"))
			Assert.Equal("1", admin.Post("ashx/choose_template.ashx", "id", id))
			' After a valid choice, the config's StyleID holds the new row's id, and the home and
			' admin pages show its notice title.
			Assert.Equal(CLng(id), site.Scalar("select StyleID from MelriTec_Config order by id desc"))
			Assert.Contains("<span id=""Lab_name"">" & name & "</span>", admin.Get("Get_template.aspx"))
			Assert.Contains(name & "公告", site.NewBrowser().Get("Default.aspx"))
			Assert.Contains(name & "公告", admin.Get("Get.aspx"))
		Finally
			' This restores the saved values, so later tests render with the previous style.
			site.Exec("update MelriTec_Config set StyleID=" & styleBefore)
			site.Exec("update MelriTec_users set styleid=" & adminStyleBefore & " where userName='admin'")
		End Try
	End Sub

	''' <summary>1×1 的 GIF 图片</summary>
	Private Shared ReadOnly Gif As Byte() = Convert.FromBase64String("R0lGODlhAQABAIAAAAAAAP///yH5BAEAAAAALAAAAAABAAEAAAICRAEAOw==")

	''' <summary>以管理员身份上传（如窗口中 FormData 的 ajax）：pairs 为表单字段，bytes 为 fileToUpload 的内容</summary>
	Private Function AdminUpload(ByVal url As String, ByVal bytes As Byte(), ByVal ParamArray pairs As String()) As String
		' The client gets its own cookie container, so the login cookie from the first post is
		' sent with the upload. Using disposes the client when the call ends.
		Using client As New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(site.BaseUrl)}
			Dim login As New Dictionary(Of String, String) From {{"userName", "admin"}, {"userPwd", "admin123"}}
			' Upload handlers need an administrator session. A failed login fails the test here
			' rather than at the upload.
			Assert.Equal("1", client.PostAsync("ashx/login.ashx", New FormUrlEncodedContent(login)).Result.Content.ReadAsStringAsync().Result)
			Dim form As New MultipartFormDataContent()
			' The pairs are read as name then value. An odd trailing element is skipped, and no
			' pairs adds no text fields.
			For i As Integer = 0 To pairs.Length - 2 Step 2
				form.Add(New StringContent(pairs(i + 1)), pairs(i))
			Next
			' The file part is added only when bytes are given. It is always named up.gif,
			' whatever its content.
			If bytes IsNot Nothing Then form.Add(New ByteArrayContent(bytes), "fileToUpload", "up.gif")
			' .Result blocks until the reply arrives and returns its body text, which the tests
			' compare with 1 or 0.
			Return client.PostAsync(url, form).Result.Content.ReadAsStringAsync().Result
		End Using
	End Function

End Class
