Imports Xunit

''' <summary>
''' 后台：信息页面、留言、订单、支付方式、会员（issue 7），以管理员身份经 HTTP 操作
''' </summary>
<Collection("Site")>
Public Class BackOfficeTests
	Private ReadOnly site As SiteFixture

	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	Private Function Id(ByVal sql As String) As Integer
		Return CInt(site.Scalar(sql))
	End Function

	Private Shared Function Unique(ByVal prefix As String) As String
		Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
	End Function

	<Fact>
	Public Sub InformationPagesAreAddedEditedMovedAndDeleted()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim first As String = Unique("About"), second As String = Unique("Help")
		Assert.Equal("1", admin.Post("ashx/add_other.ashx", "title", first))
		Assert.Equal("1", admin.Post("ashx/add_other.ashx", "title", second))
		Dim a As Integer = Id("select id from MelriTec_Other where title='" & first & "'")
		Dim b As Integer = Id("select id from MelriTec_Other where title='" & second & "'")
		Assert.True(Id("select sort from MelriTec_Other where id=" & a) < Id("select sort from MelriTec_Other where id=" & b))

		' 标题与内容在窗口中编辑，列表页与页脚显示结果
		Assert.Contains("value=""" & first & """", admin.Get("window/edit_other_title.aspx?id=" & a))
		Assert.Equal("1", admin.Post("ashx/edit_other_title.ashx", "id", a.ToString(), "title", first & "x", "content", "<p>It's open</p>"))
		Assert.Equal("<p>It's open</p>", site.Scalar("select content from MelriTec_Other where id=" & a))
		Dim page As String = admin.Get("Get_Other.aspx?id=" & a)
		Assert.Contains("<p>It's open</p>", page)
		Assert.Contains("<a href=""Get_Other.aspx?id=" & a & """>" & first & "x</a>", page)

		' 改名、下移、删除（栏目管理窗口）
		Assert.Contains("id=""txt_other_" & b & """", admin.Get("window/edit_other.aspx"))
		Assert.Equal("1", admin.Post("ashx/edit_other.ashx", "id", b.ToString(), "title", second & "y"))
		Assert.Equal(second & "y", site.Scalar("select title from MelriTec_Other where id=" & b))
		Assert.Equal("1", admin.Post("ashx/down_other.ashx", "id", a.ToString()))
		Assert.True(Id("select sort from MelriTec_Other where id=" & a) > Id("select sort from MelriTec_Other where id=" & b))
		Assert.Equal("1", admin.Post("ashx/del_other.ashx", "id", a.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Other where id=" & a))
		Assert.DoesNotContain("Get_Other.aspx?id=" & a & """", admin.Get("Get_Other.aspx"))
	End Sub

	<Fact>
	Public Sub MessagesAreRepliedAndDeleted()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim title As String = Unique("Q")
		site.Exec("insert into MelriTec_Product(name,ProNo,Sty,Cid) values('" & title & "','P-1',0,'')")
		Dim proid As Integer = Id("select id from MelriTec_Product where name='" & title & "'")
		site.Exec("insert into MelriTec_Guestbook(Cid,proid,uid,nickname,title,Content,dateandtime,Ip,Re_Content) values(''," & proid & ",-1,'Ann','" & title & "','Is it red?','2026-01-02 10:00:00','127.0.0.1','')")
		Dim mid As Integer = Id("select id from MelriTec_Guestbook where title='" & title & "'")
		Assert.Contains("<font color='red'>未回复</font>", admin.Get("Get_Message.aspx"))

		' 回复中的撇号只存一个
		Dim reply As String = admin.Postback("Get_Message_Add.aspx?id=" & mid, "Txt_Re_Content", "Yes, it's red", "Button1", "回复")
		Assert.Contains("回复成功", reply)
		Assert.Equal("Yes, it's red", site.Scalar("select Re_Content from MelriTec_Guestbook where id=" & mid))
		Dim page As String = admin.Get("Get_Message.aspx")
		Assert.Contains("回复：Yes, it's red", page)
		Assert.Contains("Get_Message_Add.aspx?id=" & mid, page)

		Assert.Equal("1", admin.Post("ashx/message_del.ashx", "id", mid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Guestbook where id=" & mid))
		Assert.DoesNotContain("tr_" & mid & "'", admin.Get("Get_Message.aspx"))
	End Sub

End Class
