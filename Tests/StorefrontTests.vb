Imports Xunit

<Collection("Site")>
Public Class StorefrontTests
	Private ReadOnly site As SiteFixture

	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

#Region "catalogue rows"
	''' <summary>
	''' Eight hex characters of a fresh GUID after the prefix keep names unique across tests sharing
	''' the site's database, and hex digits never need quoting in the concatenated SQL.
	''' </summary>
	Private Shared Function U(ByVal prefix As String) As String
		Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
	End Function

	''' <summary>
	''' Tests in one collection run one at a time, so the largest id right after an insert belongs
	''' to that insert's row.
	''' </summary>
	Private Function LastId(ByVal table As String) As Integer
		Return CInt(site.Scalar("select max(id) from " & table))
	End Function

	''' <summary>A visible category; its Path is the parent's path and its own id, as the admin pages write it.</summary>
	Private Function Category(ByVal name As String, ByVal sty As Integer, Optional ByVal parent As Integer = 0, Optional ByVal cols As Integer = 5) As Integer
		' Path is written twice because the new id is only known after the insert: a child of
		' category 41 whose Path is "41", getting id 42, ends with "41|42", while a top-level one
		' gets just its id. Depth is 1 for top level and 2 for any child.
		site.Exec("insert into MelriTec_Category (Name,sty,fid,Depth,ColumnNums,display,sort,Path) values ('" & name & "'," & sty & "," & parent & "," & If(parent = 0, 1, 2) & "," & cols & ",1,0,'0')")
		Dim id As Integer = LastId("MelriTec_Category")
		Dim path As String = If(parent = 0, "", site.Scalar("select Path from MelriTec_Category where id=" & parent).ToString() & "|") & id
		site.Exec("update MelriTec_Category set Path='" & path & "' where id=" & id)
		Return id
	End Function

	''' <summary>A product (brand "B" + name, number "N" + name) placed in category cid, with a picture /UpFile/name.jpg if asked.</summary>
	Private Function Product(ByVal name As String, ByVal cid As Integer, Optional ByVal price As Integer = 10, Optional ByVal img As Boolean = False) As Integer
		' zprice is price plus five, so the default price of 10 stores 15; Cid is written as text.
		site.Exec("insert into MelriTec_Product (name,Brand,ProNo,Cid,price,zprice,Sty,Content,Field1,Field1_value,Field2,Field2_value,Field3,Field3_value,hits,url) values ('" & name & "','B" & name & "','N" & name & "','" & cid & "'," & price & "," & price + 5 & ",0,'text of " & name & "','Colour','Red','','','','',0,'')")
		Dim id As Integer = LastId("MelriTec_Product")
		' Each product also gets a MelriTec_Sort row joining it to its category, and optionally a
		' picture row with sty 0.
		site.Exec("insert into MelriTec_Sort (cid,proid,sort,sty) values (" & cid & "," & id & ",0,0)")
		If img Then site.Exec("insert into MelriTec_Img (Cid,proid,sty,Sort,imgurl) values ('" & cid & "'," & id & ",0,0,'/UpFile/" & name & ".jpg')")
		Return id
	End Function

	Private Shared Function Md5(ByVal value As String) As String
		' Lowercase hex MD5 of the UTF-8 bytes, the form that registration is checked to store in
		' userPwd.
		Return BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(value))).Replace("-", "").ToLower()
	End Function

	''' <summary>A new member (adminid 10) with phone and address, signed in.</summary>
	Private Function Member(ByVal nickname As String, ByRef uid As Integer, Optional ByVal styleid As Integer = 1) As Browser
		' uid comes back through ByRef holding the new row's id; the browser is signed in with
		' password "pw".
		Dim name As String = U("m")
		site.Exec("insert into MelriTec_users (userName,userPwd,nickname,adminid,styleid,tel,address,zip) values ('" & name & "','" & Md5("pw") & "','" & nickname & "',10," & styleid & ",'555','Road 9','100000')")
		uid = LastId("MelriTec_users")
		Return site.SignedIn(name, "pw")
	End Function
#End Region

	<Fact>
	Public Sub HomeShowsLogoNoticesBrandsTreeAndShelves()
		Dim notice As String = U("notice"), tips As String = U("tips")
		' Style 1 gets unique notice and tips; a product row with Sty 2 and a url plus an image
		' with sty 2 make a brand entry; two sty 1 categories with five and three columns act as
		' shelves.
		site.Exec("update MelriTec_Style set Notice='" & notice & "', Tips='" & tips & "' where id=1")
		site.Exec("insert into MelriTec_Product (name,Sty,url,Cid,Brand,ProNo,Content) values ('brand',2,'http://brand.example/','','','','')")
		Dim brand As String = U("brand")
		site.Exec("insert into MelriTec_Img (Cid,proid,sty,Sort,imgurl) values ('0'," & LastId("MelriTec_Product") & ",2,0,'/UpFile/" & brand & ".jpg')")
		Dim top As Integer = Category(U("Top"), 0)
		Dim child As Integer = Category(U("Child"), 0, top)
		Dim shelf5 As Integer = Category(U("Shelf"), 1, 0, 5), shelf3 As Integer = Category(U("Shelf"), 1, 0, 3)
		Dim n5 As String = U("P"), n3 As String = U("P")
		Dim p5 As Integer = Product(n5, shelf5, img:=True), p3 As Integer = Product(n3, shelf3, img:=True)

		Dim page As String = site.NewBrowser().Get("Default.aspx")
		Assert.Contains("<img id=""img_logo"" src=""/Css/default/img/logo.jpg""", page)
		Assert.Contains("src=""/Css/default/img/flash01.jpg""", page)
		Assert.Contains(notice, page)
		Assert.Contains(tips, page)
		Assert.Contains("<a href=""http://brand.example/""><img src=""/./UpFile/" & brand & ".jpg""", page)
		Assert.Contains("<a href=""Product_List.aspx?Cid=" & top & """", page)
		Assert.Contains("<a href=""Product_List.aspx?Cid=" & child & """", page)
		' A five-column shelf shows the "_S" variant of the picture and a three-column shelf the
		' "_M" variant, both derived from the stored /UpFile/name.jpg.
		Assert.Contains("<a href=""product_info.aspx?cid=" & shelf5 & "&proid=" & p5 & """><img id=""img_pro_", page)
		Assert.Contains("/./UpFile/" & n5 & "_S.jpg", page)
		Assert.Contains("/./UpFile/" & n3 & "_M.jpg", page)
		Assert.Contains("add_ordersinfo('/ashx/add_ordersinfo.ashx'," & p3 & ",'/')", page)
		' Equal opening and closing counts show the nested category lists are balanced.
		Assert.Equal(SiteFixture.Count(page, "<ul"), SiteFixture.Count(page, "</ul>"))

		' The brand strip, when switched off, stays hidden after a postback
		site.Exec("update MelriTec_Style set DisBrand=0 where id=1")
		Dim visitor As Browser = site.NewBrowser()
		Dim state As String = Text.RegularExpressions.Regex.Match(visitor.Get("Default.aspx"), "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
		' The value is HTML-decoded because it was read from an attribute.
		page = visitor.Post("Default.aspx", "__VIEWSTATE", Net.WebUtility.HtmlDecode(state))
		site.Exec("update MelriTec_Style set DisBrand=1 where id=1")
		Assert.Contains("id=""div_brand"" class=""box01"" style=""display:none;""", page)
	End Sub

	<Fact>
	Public Sub CategoryListShowsSubcategoriesAndSearchesNameBrandAndNumber()
		Dim top As Integer = Category(U("Top"), 0)
		Dim child As Integer = Category(U("Child"), 0, top)
		Dim na As String = U("A"), nb As String = U("B")
		Dim a As Integer = Product(na, child), b As Integer = Product(nb, top)
		Dim guest As Browser = site.NewBrowser()

		' Listing a parent includes products of its children; keys searches the number ("N" +
		' name) and the brand ("B" + name); keys without Cid gives the search-result page.
		Dim page As String = guest.Get("Product_List.aspx?Cid=" & top)
		Assert.Contains("<a href=""product_info.aspx?cid=" & child & "&proid=" & a & """>" & na & "</a>", page)
		Assert.Contains("<a href=""product_info.aspx?cid=" & top & "&proid=" & b & """>" & nb & "</a>", page)
		page = guest.Get("Product_List.aspx?Cid=" & top & "&keys=N" & na)
		Assert.Contains(">" & na & "</a>", page)
		Assert.DoesNotContain(">" & nb & "</a>", page)
		page = guest.Get("Product_List.aspx?Cid=" & top & "&keys=B" & nb)
		Assert.Contains(">" & nb & "</a>", page)
		Assert.DoesNotContain(">" & na & "</a>", page)
		page = guest.Get("Product_List.aspx?keys=" & na)
		Assert.Contains("搜索结果", page)
		Assert.Contains(">" & na & "</a>", page)
	End Sub

	<Fact>
	Public Sub CategoryListShowsFifteenToAPage()
		Dim cid As Integer = Category(U("Many"), 0)
		' Sixteen products at fifteen to a page: each product has one add_ordersinfo( call, so
		' page one counts 15 and page two 16 minus 15, that is 1; the page-two link carries an
		' HTML-encoded ampersand.
		For i As Integer = 1 To 16
			Product(U("P"), cid)
		Next
		Dim guest As Browser = site.NewBrowser()
		Dim page As String = guest.Get("Product_List.aspx?Cid=" & cid)
		Assert.Equal(15, Text.RegularExpressions.Regex.Matches(page, "add_ordersinfo\(").Count)
		Assert.Contains("Product_List.aspx?Cid=" & cid & "&amp;keys=&amp;pagenow=2", page)
		Assert.Equal(1, Text.RegularExpressions.Regex.Matches(guest.Get("Product_List.aspx?Cid=" & cid & "&keys=&pagenow=2"), "add_ordersinfo\(").Count)
	End Sub

	<Fact>
	Public Sub ProductPageShowsPathPicturesPricesFieldsAndContent()
		Dim cname As String = U("Cat")
		Dim cid As Integer = Category(cname, 0)
		Dim n As String = U("P")
		Dim p As Integer = Product(n, cid, 30, True)
		site.Exec("insert into MelriTec_Img (Cid,proid,sty,Sort,imgurl) values ('" & cid & "'," & p & ",0,1,'/UpFile/" & n & "2.jpg')")

		Dim page As String = site.NewBrowser().Get("product_info.aspx?cid=" & cid & "&proid=" & p)
		Assert.Contains(">" & cname & " <span class=""fontSet00"">> " & n & "</span>", page)
		' Product inserted the first picture and the line above the second, so the highest image
		' id is the second picture and one less is the first.
		Assert.Contains("<img id=""info_img0"" value=""" & LastId("MelriTec_Img") - 1 & """ src=""/./UpFile/" & n & ".jpg""", page)
		' Clicking the second picture swaps its "_L" variant into the main image; the prices shown
		' are 30 and 30 plus 5.
		Assert.Contains("$('#info_img0').attr('src','/UpFile/" & n & "2_L.jpg')", page)
		Assert.Contains("<img src=""/./UpFile/" & n & "2_S.jpg"" id=""info_img_" & LastId("MelriTec_Img") & """", page)
		Assert.Contains("￥30", page)
		Assert.Contains("￥35", page)
		Assert.Contains("B" & n, page)
		Assert.Contains("N" & n, page)
		Assert.Contains("<tr><td>Colour</td><td>Red</td></tr>", page)
		Assert.Contains("<td width=""18"">1</td>", page)
		Assert.Contains("text of " & n, page)
		Assert.Contains("window/Message.aspx',{cid:" & cid & ",proid:" & p & "}", page)
		' The mixed-case Product_Info address serves the same page.
		Assert.Contains("N" & n, site.NewBrowser().Get("Product_Info.aspx?cid=" & cid & "&proid=" & p))
	End Sub

	<Fact>
	Public Sub ProductFragmentShowsTheProductAlone()
		Dim cid As Integer = Category(U("Cat"), 0)
		Dim n As String = U("P")
		Dim p As Integer = Product(n, cid, 12, True)
		' Get_Info gives the product without the order block, but with its own jQuery script tag.
		Dim page As String = site.NewBrowser().Get("Get_Info.aspx?cid=" & cid & "&Proid=" & p)
		Assert.Contains("<b>" & n & "</b>", page)
		Assert.Contains("￥12", page)
		Assert.Contains("id=""info_img_", page)
		Assert.DoesNotContain("div_orders", page)
		Assert.Contains("<script type=""text/javascript"" src=""/js/jquery.min.js"">", page)
	End Sub

	<Fact>
	Public Sub CartAddsChangesAndDropsLines()
		Dim n As String = U("P")
		Dim p As Integer = Product(n, Category(U("Cat"), 0), 7)
		Dim uid As Integer
		Dim b As Browser = Member("m", uid)
		' Two adds of the same product raise one line's nums to 2 rather than making a second
		' line; the cart is the member's Orders row with an empty order number, and 7 times 2
		' gives ￥14.
		Assert.Equal("1", b.Post("ashx/add_ordersinfo.ashx", "proid", p))
		Assert.Equal("1", b.Post("ashx/add_ordersinfo.ashx", "proid", p))
		Dim cart As Integer = CInt(site.Scalar("select id from MelriTec_Orders where orders='' and uid=" & uid))
		Dim line As Integer = CInt(site.Scalar("select id from MelriTec_Ordersinfo where ordersid=" & cart))
		Assert.Equal(2L, site.Scalar("select nums from MelriTec_Ordersinfo where id=" & line))
		Dim page As String = b.Get("Get_Orders.aspx")
		Assert.Contains(n & "<br />", page)
		Assert.Contains("<span class=""ari10"" id=""span_nums_" & line & """>2</span>", page)
		Assert.Contains("ordersinfo_sub('/ashx/ordersinfo.ashx'," & line & ",'/')", page)
		Assert.Contains("￥14", page)

		' Each call answers "1" and moves the count from 2 to 3 and back to 2 before the line is
		' deleted.
		Assert.Equal("1", b.Post("ashx/ordersinfo.ashx", "id", line, "action", "add"))
		Assert.Equal(3L, site.Scalar("select nums from MelriTec_Ordersinfo where id=" & line))
		Assert.Equal("1", b.Post("ashx/ordersinfo.ashx", "id", line, "action", "sub"))
		Assert.Equal(2L, site.Scalar("select nums from MelriTec_Ordersinfo where id=" & line))
		Assert.Equal("1", b.Post("ashx/ordersinfo.ashx", "id", line, "action", "del"))
		Assert.Equal(0L, site.Scalar("select count(*) from MelriTec_Ordersinfo where id=" & line))
		Assert.Contains("您还没有购买商品", b.Get("Get_Orders.aspx"))
	End Sub

	<Fact>
	Public Sub GuestCartIsMatchedByAddressAndMemberCartByUser()
		Dim n As String = U("P")
		Dim p As Integer = Product(n, Category(U("Cat"), 0))
		Dim guest As Browser = site.NewBrowser()
		' A guest's cart row has uid -1, the client address and an empty order number, so a second
		' cookieless browser from the same address sees it while a member does not; only the guest
		' may delete the line, which also clears it for later tests.
		Assert.Equal("1", guest.Post("ashx/add_ordersinfo.ashx", "proid", p))
		Dim line As Integer = CInt(site.Scalar("select id from MelriTec_Ordersinfo where proid=" & p))
		Assert.Equal("-1|127.0.0.1|", site.Scalar("select uid||'|'||Ip||'|'||orders from MelriTec_Orders where id=(select ordersid from MelriTec_Ordersinfo where id=" & line & ")"))
		Assert.Contains(n & "<br />", site.NewBrowser().Get("Get_Orders.aspx"))
		Dim uid As Integer
		Dim b As Browser = Member("m", uid)
		Assert.DoesNotContain(n & "<br />", b.Get("Get_Orders.aspx"))
		Assert.Equal("0", b.Post("ashx/ordersinfo.ashx", "id", line, "action", "del"))
		Assert.Equal("1", guest.Post("ashx/ordersinfo.ashx", "id", line, "action", "del"))
	End Sub

	<Fact>
	Public Sub PlacingTheOrderTurnsTheCartIntoAnOrder()
		Dim p As Integer = Product(U("P"), Category(U("Cat"), 0), 9)
		site.Exec("insert into MelriTec_Pay (pay,sort) values ('Cash',0)")
		Dim uid As Integer
		Dim b As Browser = Member("Nick", uid)
		' With an empty cart add_orders answers "0"; after two adds at price 9 the order form is
		' prefilled from the member's nickname and address and lists the Cash payment row.
		Assert.Equal("0", b.Post("ashx/add_orders.ashx", "name", "Li"))
		b.Post("ashx/add_ordersinfo.ashx", "proid", p)
		b.Post("ashx/add_ordersinfo.ashx", "proid", p)
		Dim page As String = b.Get("Get_Orders.aspx")
		Assert.Contains("id=""orders_name"" size=""14"" value=""Nick""", page)
		Assert.Contains("id=""orders_address"" size=""14"" value=""Road 9""", page)
		Assert.Contains("<input name=""rad_pay"" type=""radio"" value=""Cash""", page)
		Dim cart As Integer = CInt(site.Scalar("select id from MelriTec_Orders where orders='' and uid=" & uid))

		Dim number As String = b.Post("ashx/add_orders.ashx", "name", "Li Lei", "tel", "555", "address", "Road 9", "zip", "100000", "pay", "Cash", "message", "soon")
		' The order number is fourteen digits followed by the cart's id; that same row now holds
		' it with sumprice 18 and the posted details, the member's order count reads 1, and the
		' cart is empty again.
		Assert.Matches("^\d{14}" & cart & "$", number)
		Assert.Equal(number & "|18|0|0|0|Li Lei|555|Road 9|100000|Cash|soon", site.Scalar("select orders||'|'||sumprice||'|'||ispay||'|'||issend||'|'||deleted||'|'||name||'|'||tel||'|'||address||'|'||zip||'|'||pay||'|'||Message from MelriTec_Orders where id=" & cart))
		Assert.Equal(1L, site.Scalar("select count(*) from MelriTec_Orders where orders<>'' and ispay=0 and issend=0 and deleted=0 and id=" & cart))
		Assert.Equal(1L, site.Scalar("select ordersnums from MelriTec_users where id=" & uid))
		Assert.Contains("您还没有购买商品", b.Get("Get_Orders.aspx"))
	End Sub

	<Fact>
	Public Sub LoginBoxShowsTheUserAndTheirHomeLink()
		' Anonymous visitors see the login field; the seeded admin gets a link to /Get.aspx and a
		' member a link to /User_Orders.aspx, and the box also appears on a product list with Cid
		' -1.
		Assert.Contains("id=""login_name""", site.NewBrowser().Get("Default.aspx"))
		Dim page As String = site.SignedIn("admin", "admin123").Get("Default.aspx")
		Assert.Contains("欢迎您，admin &nbsp; <a href=""/Get.aspx""><span class=""money02"">商城管理</span></a>", page)
		Assert.DoesNotContain("id=""login_name""", page)
		Dim uid As Integer
		page = Member("m", uid).Get("Product_List.aspx?Cid=-1")
		Assert.Contains(site.Scalar("select userName from MelriTec_users where id=" & uid) & " &nbsp; <a href=""/User_Orders.aspx""><span class=""money02"">个人中心</span></a>", page)
	End Sub

	<Fact>
	Public Sub RegisterMakesAMemberWithTheChosenStyle()
		Dim visitor As Browser = site.NewBrowser()
		Assert.Contains("<option value=""1"">", visitor.Get("window/Reg.aspx"))
		Dim name As String = U("r")
		Assert.Equal("1", visitor.Post("ashx/reg.ashx", "userName", name, "userPwd", "secret", "nickname", "Rick", "email", "r@example.com", "styleid", "1"))
		' Registration stores adminid 10, the chosen style, nickname, email and the MD5 of the
		' password.
		Assert.Equal("10|1|Rick|r@example.com|" & Md5("secret"), site.Scalar("select adminid||'|'||styleid||'|'||nickname||'|'||email||'|'||userPwd from MelriTec_users where userName='" & name & "'"))
		Assert.Contains("/User_Orders.aspx", site.SignedIn(name, "secret").Get("Default.aspx"))
		' The same name in upper case answers "2", so the name clash check ignores case; an empty
		' password answers "0".
		Assert.Equal("2", visitor.Post("ashx/reg.ashx", "userName", name.ToUpper(), "userPwd", "x"))
		Assert.Equal("0", visitor.Post("ashx/reg.ashx", "userName", U("r"), "userPwd", ""))
	End Sub

	<Fact>
	Public Sub MessageIsStoredWithTheNicknameOrAsAGuest()
		Dim n As String = U("P")
		Dim cid As Integer = Category(U("Cat"), 0)
		Dim p As Integer = Product(n, cid)
		Dim guest As Browser = site.NewBrowser()
		Assert.Contains(n, guest.Get("window/Message.aspx?cid=" & cid & "&proid=" & p))
		' A guest posting with an empty nickname is stored as uid -1 with the site's fixed guest
		' nickname; a member's posted nickname is ignored in favour of their own; content of a
		' single space with no title answers "0".
		Assert.Equal("1", guest.Post("ashx/add_message.ashx", "cid", cid, "proid", p, "nickname", "", "title", "Q1", "content", "guest asks"))
		Assert.Equal("-1|游客|" & cid & "|Q1", site.Scalar("select uid||'|'||nickname||'|'||Cid||'|'||title from MelriTec_Guestbook where proid=" & p & " and Content='guest asks'"))
		Dim uid As Integer
		Dim b As Browser = Member("Nick" & p, uid)
		Assert.Contains("id=""msg_nickname"" value=""Nick" & p & """", b.Get("window/Message.aspx?cid=" & cid & "&proid=" & p))
		Assert.Equal("1", b.Post("ashx/add_message.ashx", "cid", cid, "proid", p, "nickname", "other", "title", "Q2", "content", "member asks"))
		Assert.Equal(uid & "|Nick" & p, site.Scalar("select uid||'|'||nickname from MelriTec_Guestbook where proid=" & p & " and Content='member asks'"))
		Assert.Equal("0", b.Post("ashx/add_message.ashx", "cid", cid, "proid", p, "content", " "))
	End Sub

	<Fact>
	Public Sub SignedInMemberSeesOwnStyle()
		Dim notice As String = U("Own")
		site.Exec("insert into MelriTec_Style (templates,Nickname,Title_Notice,Notice,Title_Tips,Tips,Title_brannd,DisBrand) values ('default','own','" & notice & "','','','','',1)")
		Dim uid As Integer
		' Only a member whose styleid points at the new style row sees its Title_Notice; a guest
		' does not.
		Assert.Contains(notice, Member("m", uid, LastId("MelriTec_Style")).Get("Default.aspx"))
		Assert.DoesNotContain(notice, site.NewBrowser().Get("Default.aspx"))
	End Sub

	<Fact>
	Public Sub SignInRefusesAWrongPassword()
		Dim visitor As Browser = site.NewBrowser()
		' A wrong password for the seeded admin account answers "0".
		Assert.Equal("0", visitor.Post("ashx/login.ashx", "userName", "admin", "userPwd", "wrong"))
	End Sub

End Class
