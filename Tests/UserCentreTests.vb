Imports Xunit

''' <summary>
''' 个人中心：会员的订单、订单页、资料、留言与密码
''' </summary>
<Collection("Site")>
Public Class UserCentreTests
	''' <summary>
	''' xUnit passes in the fixture of the "Site" collection. Every test reaches the site through
	''' it: raw SQL through Exec and Scalar, and browsers through NewBrowser and SignedIn. Each test
	''' keys its rows on a Unique name, so rows left by other tests never match its checks.
	''' </summary>
	Private ReadOnly site As SiteFixture

	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	''' <summary>A new member (adminid 10) with a unique name; returns the id.</summary>
	Private Function NewMember(ByVal name As String, ByVal password As String) As Integer
		' The stored password is the lowercase hex MD5 of the UTF-8 bytes, with the dashes of
		' BitConverter removed. This lets SignedIn and login.ashx accept the plain text given
		' here.
		Dim md5 As String = BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(password))).Replace("-", "").ToLower()
		' The sex '男' and the 1990-05-06 birthday are the values the profile test expects the edit
		' page to show as preselected.
		site.Exec("insert into MelriTec_users (userName, userPwd, nickname, adminid, sex, email, bday, tel, address, zip) values ('" & name & "', '" & md5 & "', 'nick', 10, '男', 'a@b.c', '1990-05-06 00:00:00', '123', 'addr', '100000')")
		' The id is looked up by userName, so the name must not already exist; callers pass a
		' Unique name.
		Return CInt(site.Scalar("select id from MelriTec_users where userName='" & name & "'"))
	End Function

	Private Shared Function Unique(ByVal prefix As String) As String
		' Appends the first 10 hex digits of a new GUID. For example, Unique("mo") gives 12
		' characters, so names and order numbers from different tests and runs stay apart.
		Return prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
	End Function

	''' <summary>An order of uid with the given states; returns the id.</summary>
	Private Function NewOrder(ByVal orders As String, ByVal uid As Integer, ByVal isPay As Integer, ByVal issend As Integer, Optional ByVal deleted As Integer = 0) As Integer
		' Each order is cash on delivery with sumprice 100, Actualprice 90 and a fixed date. Only
		' the order number, the owner and the isPay, issend and Deleted flags vary. The
		' unpaid-order test relies on the 90.
		site.Exec("insert into MelriTec_Orders (orders, uid, pay, sumprice, Actualprice, dateandtime, issend, isPay, Deleted, name, tel, address, zip, Message) values ('" & orders & "', " & uid & ", '货到付款', 100, 90, '2026-02-01 10:00:00', " & issend & ", " & isPay & ", " & deleted & ", '张三', '555', '路1', '200000', '')")
		' max(id) picks the newest row if an order number was inserted twice.
		Return CInt(site.Scalar("select max(id) from MelriTec_Orders where orders='" & orders & "'"))
	End Function

	''' <summary>
	''' Eleven unpaid orders fill page 1 with 10 rows and leave 1 row for page 2. An order already
	''' voided and an order of another uid test the filters.
	''' </summary>
	<Fact>
	Public Sub MyOrdersListsTheMembersOrdersByStatePagedWithVoidAndDelete()
		Dim name As String = Unique("mo")
		Dim uid As Integer = NewMember(name, "pw")
		For i As Integer = 1 To 11
			NewOrder(name & "-" & i.ToString("00"), uid, 0, 0)
		Next
		' The lowest id is the oldest of the eleven. It is expected on page 2, so the list runs
		' newest first at 10 rows a page.
		Dim first As Integer = CInt(site.Scalar("select min(id) from MelriTec_Orders where orders like '" & name & "-%'"))
		Dim voided As Integer = NewOrder(name & "-void", uid, 0, 0, 1)
		' uid + 100000 serves as an owner other than this member; the order must not be listed.
		NewOrder(name & "-other", uid + 100000, 0, 0)
		Dim member As Browser = site.SignedIn(name, "pw")

		Dim page1 As String = member.Get("User_Orders.aspx?sty=1")
		Assert.Contains("待付款订单", page1)
		' Rows are counted by their "tr_" id prefix: exactly 10 of the 11 orders on page 1.
		Assert.Equal(10, System.Text.RegularExpressions.Regex.Matches(page1, "<tr id=""tr_").Count)
		Assert.Contains("/User_Orders.aspx?sty=1&amp;pagenow=2", page1)
		Assert.DoesNotContain(name & "-other", page1)
		Dim page2 As String = member.Get("User_Orders.aspx?sty=1&pagenow=2")
		' On page 2 the oldest order's row must carry its detail popup, its edit link with the
		' same sty, and its void call.
		Assert.Contains("<tr id=""tr_" & first & """>", page2)
		Assert.Contains("window/Orders_info.aspx',{id:" & first & "}", page2)
		Assert.Contains("User_Orders_Add.aspx?sty=1&id=" & first, page2)
		Assert.Contains("orders_del(" & first & ")", page2)

		' 作废与删除走列表行调用的 orders_del / del_orders
		Assert.Equal("1", member.Post("ashx/orders_del.ashx", "id", first.ToString()))
		' orders_del voids rather than removes: the row stays with Deleted 1. SQLite returns
		' integers as Long, hence 1L.
		Assert.Equal(1L, site.Scalar("select Deleted from MelriTec_Orders where id=" & first))
		' sty=5 must list both the order inserted as voided and the one just voided, each with a
		' del_orders call.
		Dim page5 As String = member.Get("User_Orders.aspx?sty=5")
		Assert.Contains("作废订单列表", page5)
		Assert.Contains("del_orders(" & voided & ")", page5)
		Assert.Contains("del_orders(" & first & ")", page5)
		Assert.Equal("1", member.Post("ashx/del_orders.ashx", "id", voided.ToString()))
		' del_orders removes the row itself, so the count drops to 0.
		Assert.Equal(0L, site.Scalar("select count(*) from MelriTec_Orders where id=" & voided))
	End Sub

	<Fact>
	Public Sub OrderPageSavesTheConsigneeAndKeepsAReceivedPayment()
		Dim name As String = Unique("mn")
		Dim uid As Integer = NewMember(name, "pw")
		' isPay 2 and issend 2 are the states the save must leave untouched.
		Dim id As Integer = NewOrder(name, uid, 2, 2)
		Dim member As Browser = site.SignedIn(name, "pw")

		Dim page As String = member.Get("User_Orders_Add.aspx?sty=3&id=" & id)
		Assert.Contains(name, page)
		Assert.Contains("<option selected=""selected"" value=""2"">已到账</option>", page)
		Dim saved As String = member.Postback("User_Orders_Add.aspx?sty=3&id=" & id, "Txt_name", "李四", "Txt_address", "新地址", "Button1", "提交")
		' A successful save redirects to the list with the same sty as the request.
		Assert.Contains("location.href='User_Orders.aspx?sty=3'", saved)
		Assert.Equal("李四", site.Scalar("select name from MelriTec_Orders where id=" & id))
		Assert.Equal("新地址", site.Scalar("select address from MelriTec_Orders where id=" & id))
		' The received payment and the send state are still 2 after the form is saved.
		Assert.Equal(2L, site.Scalar("select isPay from MelriTec_Orders where id=" & id))
		Assert.Equal(2L, site.Scalar("select issend from MelriTec_Orders where id=" & id))
	End Sub

	<Fact>
	Public Sub ProfileSavesTheFormAndRefusesABadBirthday()
		Dim name As String = Unique("me")
		Dim uid As Integer = NewMember(name, "pw")
		Dim member As Browser = site.SignedIn(name, "pw")

		Dim page As String = member.Get("User_Edit.aspx")
		Assert.Contains("value=""" & name & """", page)
		Assert.Contains("<option selected=""selected"" value=""男"">", page)
		' All seven profile fields are posted, and the sex changes from the inserted '男'.
		Dim saved As String = member.Postback("User_Edit.aspx", "Txt_NickName", "新昵称", "Dro_Sex", "女", "Txt_Email", "x@y.z", "Txt_Bday", "1991-02-03", "Txt_Tel", "888", "Txt_Address", "新址", "Txt_Zip", "300000", "Button1", "提交")
		Assert.Contains("更改成功", saved)
		' SQLite's || joins the columns into one string. substr(bday,1,10) compares only the date
		' part, whatever time the birthday is stored with.
		Assert.Equal("新昵称|女|x@y.z|1991-02-03|888|新址|300000", site.Scalar("select nickname||'|'||sex||'|'||email||'|'||substr(bday,1,10)||'|'||tel||'|'||address||'|'||zip from MelriTec_users where id=" & uid))

		' A birthday that does not parse rejects the whole save, so the nickname sent with it is
		' not stored either.
		Assert.Contains("出生日期填写出错", member.Postback("User_Edit.aspx", "Txt_NickName", "不存", "Txt_Bday", "not a date", "Button1", "提交"))
		Assert.Equal("新昵称", site.Scalar("select nickname from MelriTec_users where id=" & uid))
	End Sub

	<Fact>
	Public Sub MyMessagesListsTheMembersMessagesWithReplies()
		Dim name As String = Unique("mm")
		Dim uid As Integer = NewMember(name, "pw")
		' One message has a reply and one has an empty Re_Content, which must show as 未回复. A third
		' belongs to another uid and must be hidden.
		site.Exec("insert into MelriTec_Guestbook (proid, uid, nickname, title, Content, dateandtime, Re_Content) values (0, " & uid & ", 'nick', '" & name & "-q1', 'c', '2026-03-01 09:00:00', '" & name & "-reply')")
		site.Exec("insert into MelriTec_Guestbook (proid, uid, nickname, title, Content, dateandtime, Re_Content) values (0, " & uid & ", 'nick', '" & name & "-q2', 'c', '2026-03-02 09:00:00', '')")
		site.Exec("insert into MelriTec_Guestbook (proid, uid, nickname, title, Content, dateandtime, Re_Content) values (0, " & uid + 100000 & ", 'nick', '" & name & "-other', 'c', '2026-03-02 09:00:00', '')")
		Dim member As Browser = site.SignedIn(name, "pw")

		Dim page As String = member.Get("User_Message.aspx")
		Assert.Contains(name & "-q1", page)
		Assert.Contains("回复：" & name & "-reply", page)
		Assert.Contains("未回复", page)
		Assert.DoesNotContain(name & "-other", page)
	End Sub

	<Fact>
	Public Sub PasswordChecksTheOldOneAndTheRepeatThenOnlyTheNewOneSignsIn()
		Dim name As String = Unique("mp")
		NewMember(name, "old1")
		Dim member As Browser = site.SignedIn(name, "old1")

		Assert.Contains("原密码输入错误", member.Postback("User_Pwd.aspx", "Txt_Pwd0", "wrong", "Txt_Pwd1", "new1", "Txt_Pwd2", "new1", "Button1", "提交"))
		Assert.Contains("两次输入的密码不相同", member.Postback("User_Pwd.aspx", "Txt_Pwd0", "old1", "Txt_Pwd1", "new1", "Txt_Pwd2", "new2", "Button1", "提交"))
		' Each sign-in check uses a fresh browser, so the member's own session plays no part.
		' Here, after two refused changes, the old password still works.
		Assert.Equal("1", site.NewBrowser().Post("ashx/login.ashx", "userName", name, "userPwd", "old1"))
		' The new password is posted with surrounding spaces. Sign-in later works with "new1"
		' alone.
		Assert.Contains("修改成功", member.Postback("User_Pwd.aspx", "Txt_Pwd0", "old1", "Txt_Pwd1", " new1 ", "Txt_Pwd2", " new1 ", "Button1", "提交"))
		Assert.Contains("charset=utf-8", member.LastContentType)
		Assert.Equal("0", site.NewBrowser().Post("ashx/login.ashx", "userName", name, "userPwd", "old1"))
		Assert.Equal("1", site.NewBrowser().Post("ashx/login.ashx", "userName", name, "userPwd", "new1"))
	End Sub

	<Fact>
	Public Sub AVisitorIsTurnedAwayFromEveryUserCentrePage()
		' The order belongs to uid 1 only so that the order page gets a real id.
		Dim id As Integer = NewOrder(Unique("mv"), 1, 0, 0)
		For Each url As String In {"User_Orders.aspx?sty=1", "User_Orders_Add.aspx?sty=1&id=" & id, "User_Edit.aspx", "User_Message.aspx", "User_Pwd.aspx"}
			Dim visitor As Browser = site.NewBrowser()
			Dim page As String = visitor.Get(url)
			' A visitor ends up at the site root rather than on the page, and no form button is
			' rendered.
			Assert.Equal(site.BaseUrl, visitor.LastUrl)
			Assert.DoesNotContain("Button1", page)
		Next
	End Sub

	<Fact>
	Public Sub AMemberReachesOnlyHisOwnOrders()
		Dim name As String = Unique("mr")
		Dim uid As Integer = NewMember(name, "pw")
		Dim other As Integer = NewOrder(name & "-other", uid + 100000, 0, 0)
		Dim member As Browser = site.SignedIn(name, "pw")

		' Opening another member's order sends this member to the site root.
		member.Get("User_Orders_Add.aspx?sty=1&id=" & other)
		Assert.Equal(site.BaseUrl, member.LastUrl)
	End Sub

	<Fact>
	Public Sub AnUnpaidOrderOffersOnlyUnpaidOrPaidAndMarkingItPaidSetsThePayTime()
		Dim name As String = Unique("mu")
		Dim uid As Integer = NewMember(name, "pw")
		Dim id As Integer = NewOrder(name, uid, 0, 0)
		Dim member As Browser = site.SignedIn(name, "pw")

		Dim page As String = member.Get("User_Orders_Add.aspx?sty=1&id=" & id)
		' For an unpaid order, the pay dropdown leaves out the 已到账 state.
		Assert.DoesNotContain("已到账", page)
		member.Postback("User_Orders_Add.aspx?sty=1&id=" & id, "Dro_IsPay", "1", "Txt_Actualprice", "1", "Button1", "提交")
		Assert.Equal(1L, site.Scalar("select isPay from MelriTec_Orders where id=" & id))
		' The posted Txt_Actualprice of 1 is not stored; the 90 from NewOrder stays.
		Assert.Equal(90.0, CDbl(site.Scalar("select Actualprice from MelriTec_Orders where id=" & id)))
		' PayTime is set by the save and is checked by its year only.
		Assert.Equal(Now.Year.ToString(), site.Scalar("select substr(PayTime,1,4) from MelriTec_Orders where id=" & id))
	End Sub

End Class
