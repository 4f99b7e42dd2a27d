Imports Xunit

''' <summary>
''' 后台：信息页面、留言、订单、支付方式、会员，以管理员身份经 HTTP 操作
''' </summary>
<Collection("Site")>
Public Class BackOfficeTests
	''' <summary>
	''' Collection fixture shared with the other "Site" test classes. It gives access to the site
	''' over HTTP and to its database.
	''' </summary>
	Private ReadOnly site As SiteFixture

	''' <summary>
	''' xUnit creates a new instance for each test and passes it the shared fixture.
	''' </summary>
	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	''' <summary>
	''' Reads the first value of a query as an Integer, for ids, sort positions and counts.
	''' </summary>
	Private Function Id(ByVal sql As String) As Integer
		Return CInt(site.Scalar(sql))
	End Function

	''' <summary>
	''' Eight GUID characters make names unique across tests and runs, so "About" becomes something
	''' like About3f2a9c1b and lookups by name match one row.
	''' </summary>
	Private Shared Function Unique(ByVal prefix As String) As String
		Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
	End Function

	''' <summary>
	''' The second page is added after the first, so it is expected to sort later.
	''' </summary>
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
		' The content carries an apostrophe. The stored value must hold it once, which shows the
		' handler does not double it in what it saves.
		Assert.Equal("1", admin.Post("ashx/edit_other_title.ashx", "id", a.ToString(), "title", first & "x", "content", "<p>It's open</p>"))
		Assert.Equal("<p>It's open</p>", site.Scalar("select content from MelriTec_Other where id=" & a))
		Dim page As String = admin.Get("Get_Other.aspx?id=" & a)
		Assert.Contains("<p>It's open</p>", page)
		Assert.Contains("<a href=""Get_Other.aspx?id=" & a & """>" & first & "x</a>", page)
		Dim visitor As Browser = site.NewBrowser()
		Assert.Contains("<p>It's open</p>", visitor.Get("Other.aspx?id=" & a))
		' Loading the site root shows the footer, where the renamed page is linked for visitors.
		Assert.Contains("<a href=""Other.aspx?id=" & a & """>" & first & "x</a>", visitor.Get(""))

		' 改名、下移、删除（栏目管理窗口）
		Assert.Contains("id=""txt_other_" & b & """", admin.Get("window/edit_other.aspx"))
		Assert.Equal("1", admin.Post("ashx/edit_other.ashx", "id", b.ToString(), "title", second & "y"))
		Assert.Equal(second & "y", site.Scalar("select title from MelriTec_Other where id=" & b))
		' Moving the first page down swaps it with the second, so their sort values reverse.
		Assert.Equal("1", admin.Post("ashx/down_other.ashx", "id", a.ToString()))
		Assert.True(Id("select sort from MelriTec_Other where id=" & a) > Id("select sort from MelriTec_Other where id=" & b))
		Assert.Equal("1", admin.Post("ashx/del_other.ashx", "id", a.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Other where id=" & a))
		' Matching the closing quote as well keeps a page whose id merely starts with the same
		' digits from counting.
		Assert.DoesNotContain("Get_Other.aspx?id=" & a & """", admin.Get("Get_Other.aspx"))
		Assert.DoesNotContain("Other.aspx?id=" & a & """", visitor.Get(""))
	End Sub

	''' <summary>
	''' The product and the message are written straight into the database. An empty Re_Content
	''' marks the message as unanswered.
	''' </summary>
	<Fact>
	Public Sub MessagesAreRepliedAndDeleted()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim title As String = Unique("Q")
		site.Exec("insert into MelriTec_Product(name,ProNo,Sty,Cid) values('" & title & "','P-1',0,'')")
		Dim proid As Integer = Id("select id from MelriTec_Product where name='" & title & "'")
		site.Exec("insert into MelriTec_Guestbook(Cid,proid,uid,nickname,title,Content,dateandtime,Ip,Re_Content) values(''," & proid & ",-1,'<b>Ann</b>','" & title & "','Is it <i>red</i>?','2026-01-02 10:00:00','127.0.0.1','')")
		Dim mid As Integer = Id("select id from MelriTec_Guestbook where title='" & title & "'")
		Assert.Contains("<font color='red'>未回复</font>", admin.Get("Get_Message.aspx"))
		Dim form As String = admin.Get("Get_Message_Add.aspx?id=" & mid)
		' The reply form encodes the visitor's nickname and message, so their markup shows as
		' text.
		Assert.Contains("&lt;b&gt;Ann&lt;/b&gt;", form)
		Assert.Contains("Is it &lt;i&gt;red&lt;/i&gt;?", form)

		' 回复中的撇号只存一个
		Dim reply As String = admin.Postback("Get_Message_Add.aspx?id=" & mid, "Txt_Re_Content", "Yes, it's red", "Button1", "回复")
		Assert.Contains("回复成功", reply)
		' The apostrophe is stored once, not doubled.
		Assert.Equal("Yes, it's red", site.Scalar("select Re_Content from MelriTec_Guestbook where id=" & mid))
		Dim page As String = admin.Get("Get_Message.aspx")
		Assert.Contains("回复：Yes, it's red", page)
		Assert.Contains("Get_Message_Add.aspx?id=" & mid, page)

		' After deletion the list no longer has the message's row marker.
		Assert.Equal("1", admin.Post("ashx/message_del.ashx", "id", mid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Guestbook where id=" & mid))
		Assert.DoesNotContain("tr_" & mid & "'", admin.Get("Get_Message.aspx"))
	End Sub

	''' <summary>会员（密码存为小写 MD5）</summary>
	Private Function NewMember(ByVal name As String, ByVal password As String) As Integer
		' The MD5 hash from HashPasswordForStoringInConfigFile is upper-case hex. It is lowered to
		' match how member passwords are stored. adminid 10 is the value the member test restores
		' as an ordinary member.
		Dim md5 As String = System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(password, "MD5").ToLower()
		site.Exec("insert into MelriTec_users(userName,userPwd,nickname,adminid,sex,email,styleid,bday,lastvisit,onlineTime,tel,address,zip) values('" & name & "','" & md5 & "','Nick" & name & "',10,'男','" & name & "@example.com',1,'1990-01-01 00:00:00','2026-01-01 00:00:00','2026-01-01 00:00:00','555','Road " & name & "','100000')")
		Return Id("select id from MelriTec_users where userName='" & name & "'")
	End Function

	''' <summary>订单及一行商品，返回订单 id</summary>
	Private Function NewOrder(ByVal orders As String, ByVal uid As Integer, Optional ByVal isPay As Integer = 0, Optional ByVal issend As Integer = 0, Optional ByVal deleted As Integer = 0) As Integer
		' Orders get fixed amounts and contact data, and their states come from the parameters.
		' The order line's product name includes the order number, so an info window can be tied
		' to its order.
		site.Exec("insert into MelriTec_Orders(orders,uid,pay,sumprice,dateandtime,issend,isPay,Actualprice,Deleted,Message,name,tel,address,zip,Ip) values('" & orders & "'," & uid & ",'Bank',120.5,'2026-01-03 09:00:00'," & issend & "," & isPay & ",120.5," & deleted & ",'ring twice','Bob','123','Street 1','100000','127.0.0.1')")
		' The order number comes from Unique, so this lookup finds exactly the order just
		' inserted.
		Dim oid As Integer = Id("select id from MelriTec_Orders where orders='" & orders & "'")
		site.Exec("insert into MelriTec_Ordersinfo(ordersid,proid,ProNo,proname,nums,price,IP,uid) values(" & oid & ",0,'W-1','Widget" & orders & "',2,60,'127.0.0.1'," & uid & ")")
		Return oid
	End Function

	<Fact>
	Public Sub OrdersAreViewedEditedVoidedRestoredAndDeleted()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim uid As Integer = NewMember(Unique("m"), "secret1")
		Dim sn As String = Unique("SN")
		Dim oid As Integer = NewOrder(sn, uid)
		' A new order that is neither paid nor sent appears in the sty=0 list.
		Assert.Contains(sn, admin.Get("Get_Orders_New.aspx?sty=0"))
		Dim info As String = admin.Get("window/Orders_info.aspx?id=" & oid)
		Assert.Contains("ring twice", info)
		Assert.Contains("Widget" & sn, info)

		' 发货、实付与收货人经回发保存
		Dim saved As String = admin.Postback("Get_Orders_Add.aspx?sty=0&id=" & oid, "Dro_IsSend", "1", "Txt_Actualprice", "99.5", "Txt_name", "Carol", "Button1", "保存")
		' After saving, the reply points back to the sty=0 list.
		Assert.Contains("Get_Orders_New.aspx?sty=0", saved)
		Assert.Equal(1L, site.Scalar("select issend from MelriTec_Orders where id=" & oid))
		Assert.Equal(99.5, CDbl(site.Scalar("select Actualprice from MelriTec_Orders where id=" & oid)))
		Assert.Equal("Carol", site.Scalar("select name from MelriTec_Orders where id=" & oid))
		' Marking the order sent does not make it paid, so it stays out of the sty=2 list, which
		' holds paid orders.
		Assert.DoesNotContain(sn, admin.Get("Get_Orders_New.aspx?sty=2"))
		Assert.Contains("Carol", admin.Get("window/Orders_info.aspx?id=" & oid))

		' 作废、还原、删除
		Assert.Equal("1", admin.Post("ashx/orders_del.ashx", "id", oid.ToString()))
		' orders_del only sets Deleted to 1. The order leaves the sty=4 list and shows in sty=5
		' with a restore link, and orders_back clears the flag again.
		Assert.Equal(1L, site.Scalar("select Deleted from MelriTec_Orders where id=" & oid))
		Assert.DoesNotContain(sn, admin.Get("Get_Orders_New.aspx?sty=4"))
		Assert.Contains("orders_back(" & oid & ")", admin.Get("Get_Orders_New.aspx?sty=5"))
		Assert.Equal("1", admin.Post("ashx/orders_back.ashx", "id", oid.ToString()))
		Assert.Equal(0L, site.Scalar("select Deleted from MelriTec_Orders where id=" & oid))
		' del_orders removes the order row and its order lines for good.
		Assert.Equal("1", admin.Post("ashx/del_orders.ashx", "id", oid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Orders where id=" & oid))
		Assert.Equal(0, Id("select count(*) from MelriTec_Ordersinfo where ordersid=" & oid))
	End Sub

	<Fact>
	Public Sub PaymentMethodsAreAddedEditedAndDeleted()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim pay As String = Unique("Bank ")
		' The same page adds a payment method when it has no id and edits one when it has an id.
		' It reports 添加成功 or 修改成功.
		Assert.Contains("添加成功", admin.Postback("Get_Pay_Add.aspx", "Txt_Pay", pay, "Txt_Sort", "3", "Button1", "保存"))
		Dim pid As Integer = Id("select id from MelriTec_Pay where pay='" & pay & "'")
		Assert.Contains("<td>" & pay & "</td>", admin.Get("Get_Pay.aspx"))
		Assert.Contains("value=""" & pay & """", admin.Get("Get_Pay_Add.aspx?id=" & pid))

		Assert.Contains("修改成功", admin.Postback("Get_Pay_Add.aspx?id=" & pid, "Txt_Pay", pay & "'s", "Txt_Sort", "7", "Button1", "保存"))
		' The apostrophe in the new name is stored once.
		Assert.Equal(pay & "'s", site.Scalar("select pay from MelriTec_Pay where id=" & pid))
		Assert.Equal(7L, site.Scalar("select sort from MelriTec_Pay where id=" & pid))
		' The public checkout page lists every payment method as an option value, so renames and
		' deletions show there without signing in.
		Assert.Contains("value=""" & pay & "'s""", site.NewBrowser().Get("Get_Orders.aspx"))

		Assert.Equal("1", admin.Post("ashx/pay_del.ashx", "id", pid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Pay where id=" & pid))
		Assert.DoesNotContain(pay, site.NewBrowser().Get("Get_Orders.aspx"))
	End Sub

	''' <summary>会员列表中该会员的权限选择框</summary>
	Private Shared Function RoleSelect(ByVal page As String, ByVal uid As Integer) As String
		' Cuts out the dropdown for this member only, from its opening tag to the next </select>.
		' The selected checks then cannot be satisfied by another member's row. If the select is
		' missing, IndexOf gives -1 and Substring throws.
		Dim start As Integer = page.IndexOf("<select name=""admin_" & uid & """")
		Return page.Substring(start, page.IndexOf("</select>", start) - start)
	End Function

	<Fact>
	Public Sub MembersAreViewedChangedResetAndDeleted()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim name As String = Unique("m")
		Dim uid As Integer = NewMember(name, "secret1")
		Dim oid As Integer = NewOrder(Unique("SN"), uid)
		Assert.Contains(">" & name & "</td>", admin.Get("Get_Users.aspx"))
		Assert.Contains(name & "@example.com", admin.Get("window/Users_info.aspx?id=" & uid))

		' 冻结的会员不能登录；改回普通会员后可以
		Assert.Equal("1", admin.Post("ashx/change_admin.ashx", "id", uid.ToString(), "adminid", "-1"))
		' adminid -1 freezes the member, so their login is answered with 0 until the role goes
		' back to 10.
		Assert.Equal(-1L, site.Scalar("select adminid from MelriTec_users where id=" & uid))
		Assert.Contains("value=""-1"" selected", RoleSelect(admin.Get("Get_Users.aspx"), uid))
		Assert.Equal("0", site.NewBrowser().Post("ashx/login.ashx", "userName", name, "userPwd", "secret1"))
		Assert.Equal("1", admin.Post("ashx/change_admin.ashx", "id", uid.ToString(), "adminid", "10"))
		Assert.Contains("value=""10"" selected", RoleSelect(admin.Get("Get_Users.aspx"), uid))

		' pwd.ashx resets the member's password, and the next line signs in with 123456.
		Assert.Equal("1", admin.Post("ashx/pwd.ashx", "id", uid.ToString()))
		site.SignedIn(name, "123456")

		' Deleting a member also deletes their orders.
		Assert.Equal("1", admin.Post("ashx/users_del.ashx", "id", uid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_users where id=" & uid))
		Assert.Equal(0, Id("select count(*) from MelriTec_Orders where id=" & oid))
		Assert.DoesNotContain(">" & name & "</td>", admin.Get("Get_Users.aspx"))
	End Sub

	<Fact>
	Public Sub VisitorsAndMembersAreTurnedAwayFromOthersRecords()
		' An anonymous visitor who opens the member list is sent back to the site root.
		Dim visitor As Browser = site.NewBrowser()
		Assert.DoesNotContain("会员管理", visitor.Get("Get_Users.aspx"))
		Assert.Equal(site.BaseUrl, visitor.LastUrl)
		Dim pay As String = Unique("Cash ")
		site.Exec("insert into MelriTec_Pay(pay,sort) values('" & pay & "',1)")
		Assert.DoesNotContain("pay_del(", visitor.Get("Get_Pay.aspx"))
		Assert.Equal(site.BaseUrl, visitor.LastUrl)
		' The visitor's delete request is ignored, and the payment row still exists.
		visitor.Post("ashx/pay_del.ashx", "id", Id("select id from MelriTec_Pay where pay='" & pay & "'").ToString())
		Assert.Equal(1, Id("select count(*) from MelriTec_Pay where pay='" & pay & "'"))

		' 会员只看得到、作废得了自己的订单
		Dim name As String = Unique("m")
		Dim own As Integer = NewOrder(Unique("SN"), NewMember(name, "secret1"))
		Dim other As Integer = NewOrder(Unique("SN"), NewMember(Unique("m"), "secret1"))
		Dim member As Browser = site.SignedIn(name, "secret1")
		' A member does not get the administrator's pending-orders list.
		Assert.DoesNotContain("待处理订单", member.Get("Get_Orders_New.aspx?sty=0"))
		Assert.Contains("Widget", member.Get("window/Orders_info.aspx?id=" & own))
		Assert.DoesNotContain("Widget", member.Get("window/Orders_info.aspx?id=" & other))
		' A member may void their own order. The other member's order stays untouched, and the
		' member cannot restore their own voided order, so its flag stays 1.
		Assert.Equal("1", member.Post("ashx/orders_del.ashx", "id", own.ToString()))
		Assert.Equal(1L, site.Scalar("select Deleted from MelriTec_Orders where id=" & own))
		member.Post("ashx/orders_del.ashx", "id", other.ToString())
		member.Post("ashx/orders_back.ashx", "id", own.ToString())
		Assert.Equal(0L, site.Scalar("select Deleted from MelriTec_Orders where id=" & other))
		Assert.Equal(1L, site.Scalar("select Deleted from MelriTec_Orders where id=" & own))
	End Sub

	<Fact>
	Public Sub OrderListsKeepToTheirStateAcrossPages()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim paid As String = Unique("SN"), done As String = Unique("SN")
		' An order with isPay 1 shows only in the sty=2 list. One with isPay 2 and issend 2 shows
		' in sty=3.
		NewOrder(paid, -1, isPay:=1)
		NewOrder(done, -1, isPay:=2, issend:=2)
		Assert.DoesNotContain(paid, admin.Get("Get_Orders_New.aspx?sty=0"))
		Assert.DoesNotContain(paid, admin.Get("Get_Orders_New.aspx?sty=1"))
		Assert.Contains(paid, admin.Get("Get_Orders_New.aspx?sty=2"))
		Assert.Contains(done, admin.Get("Get_Orders_New.aspx?sty=3"))
		Assert.DoesNotContain(paid, admin.Get("Get_Orders_New.aspx?sty=3"))

		' 11 张作废订单：第 1 页 10 张（新的在前），第 2 页是最早的那张，翻页仍在作废列表
		Dim voided As New List(Of String)
		' These are the eleven newest voided orders in the database, so with ten per page the
		' oldest of them, voided(0), is the eleventh and lands on page 2.
		For i As Integer = 1 To 11
			voided.Add(Unique("SN"))
			NewOrder(voided(i - 1), -1, deleted:=1)
		Next
		Dim first As String = admin.Get("Get_Orders_New.aspx?sty=5")
		Assert.Contains(voided(10), first)
		Assert.DoesNotContain(voided(0), first)
		' The pager link keeps sty=5, with the ampersand HTML-encoded, so page 2 still lists
		' voided orders.
		Assert.Contains("Get_Orders_New.aspx?sty=5&amp;pagenow=2", first)
		Assert.Contains(voided(0), admin.Get("Get_Orders_New.aspx?sty=5&pagenow=2"))
		' Page 2 of the sty=4 list must not show the voided order.
		Assert.DoesNotContain(voided(0), admin.Get("Get_Orders_New.aspx?sty=4&pagenow=2"))
	End Sub

End Class
