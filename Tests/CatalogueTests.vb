Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports Xunit

''' <summary>
''' 商品目录管理：分类、商品、货架与图片，以管理员身份经 HTTP 操作
''' </summary>
<Collection("Site")>
Public Class CatalogueTests
	''' <summary>
	''' Fixture shared across the "Site" collection, used for HTTP sessions, database queries and
	''' files under the site root.
	''' </summary>
	Private ReadOnly site As SiteFixture

	''' <summary>
	''' Each test gets a new instance holding the shared fixture.
	''' </summary>
	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	''' <summary>
	''' Converts a single query result to an Integer for ids, positions and counts.
	''' </summary>
	Private Function Id(ByVal sql As String) As Integer
		Return CInt(site.Scalar(sql))
	End Function

	''' <summary>
	''' Appends eight GUID characters so category and product names stay unique and can be looked up
	''' by name.
	''' </summary>
	Private Shared Function Unique(ByVal prefix As String) As String
		Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
	End Function

	''' <summary>经 add_category.ashx 添加分类，返回它的 id</summary>
	Private Function AddCategory(ByVal admin As Browser, ByVal fid As Integer, ByVal name As String, Optional ByVal sty As Integer = 0) As Integer
		' sty 1 creates a shelf; the default of 0 creates an ordinary category. fid 0 makes a
		' top-level entry. The id is found by name, which relies on the name being unique.
		Assert.Equal("1", admin.Post("ashx/add_category.ashx", "fid", fid.ToString(), "name", name, "sty", sty.ToString()))
		Return Id("select id from MelriTec_Category where Name='" & name & "'")
	End Function

	''' <summary>直接写入一件商品并把它归在 cid 下（sort 位），返回它的 id</summary>
	Private Function AddProduct(ByVal name As String, ByVal cid As Integer, ByVal sort As Integer) As Integer
		' Writes the product straight into the database with price 10 and zprice 12. Cid is stored
		' as text and can hold a comma-separated list of category ids.
		site.Exec("insert into MelriTec_Product(name,price,zprice,ProNo,Brand,Sty,Cid,Display,Content) values('" & name & "',10,12,'N-1','Acme',0,'" & cid & "',1,'')")
		Dim proid As Integer = Id("select id from MelriTec_Product where name='" & name & "'")
		' The Sort row places the product at the given position within that category.
		site.Exec("insert into MelriTec_Sort(cid,proid,sort,sty) values(" & cid & "," & proid & "," & sort & ",0)")
		Return proid
	End Function

	Private Function Sort(ByVal cid As Integer, ByVal proid As Integer) As Integer
		' Position of a product within a category or shelf, read from its Sort row.
		Return Id("select sort from MelriTec_Sort where cid=" & cid & " and proid=" & proid)
	End Function

	''' <summary>以管理员身份把文件作为 upfile 上传到 upload_img.ashx（商品窗口的上传）</summary>
	Private Function Upload(ByVal proid As Integer, ByVal fileName As String, ByVal bytes As Byte()) As String
		' This client keeps its own cookies so the admin login carries over to the upload. The
		' upload sends proid as a form field and the file as upfile under the given name.
		Dim client As New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(site.BaseUrl)}
		Dim login As New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"userName", "admin"}, {"userPwd", "admin123"}})
		Assert.Equal("1", client.PostAsync("ashx/login.ashx", login).Result.Content.ReadAsStringAsync().Result)
		Dim form As New MultipartFormDataContent()
		form.Add(New StringContent(proid.ToString()), "proid")
		form.Add(New ByteArrayContent(bytes), "upfile", fileName)
		' Returns the handler's reply text, which the tests compare with 1 or 0.
		Return client.PostAsync("ashx/upload_img.ashx", form).Result.Content.ReadAsStringAsync().Result
	End Function

	''' <summary>1×1 的 GIF 图片</summary>
	Private Shared ReadOnly Gif As Byte() = Convert.FromBase64String("R0lGODlhAQABAIAAAP///wAAACH5BAEAAAAALAAAAAABAAEAAAICRAEAOw==")

	<Fact>
	Public Sub AVisitorIsTurnedAwayFromTheAdminPagesAndHandlers()
		Dim visitor As Browser = site.NewBrowser()
		Dim name As String = Unique("Cat")
		' A visitor gets no category editor on the admin home and does not end up on Get.aspx.
		Assert.DoesNotContain("txt_category", visitor.Get("Get.aspx"))
		Assert.DoesNotContain("Get.aspx", visitor.LastUrl)
		visitor.Get("Get_Product.aspx")
		Assert.Equal(site.BaseUrl, visitor.LastUrl)
		' The visitor's attempt to add a category writes nothing.
		visitor.Post("ashx/add_category.ashx", "fid", "0", "name", name)
		Assert.Equal(0, Id("select count(*) from MelriTec_Category where Name='" & name & "'"))
	End Sub

	<Fact>
	Public Sub AdminHomeEditsTheCategoryTreeAndTheShelves()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim first As String = Unique("Tree"), second As String = Unique("Tree")
		Dim a As Integer = AddCategory(admin, 0, first)
		Dim b As Integer = AddCategory(admin, 0, second)
		' The admin home shows the tree with edit windows and links for each category. The
		' earlier-added category comes first in the page.
		Dim page As String = admin.Get("Get.aspx")
		Assert.Contains("id=""txt_category""", page)
		Assert.Contains("showWin('url','/window/edit_notice.aspx',{},600)", page)
		Assert.Contains("<a href=""Get_List.aspx?Cid=" & a & """  style=""color:#000000"">" & first & "</a>", page)
		Assert.Contains("showWin('url','/window/edit_category.aspx',{cid:" & a & "},424)", page)
		Assert.True(page.IndexOf("div_tree_" & a & """") < page.IndexOf("div_tree_" & b & """"))

		' 隐藏后淡出，上移后换位，删除后消失
		Assert.Equal("1", admin.Post("ashx/dis_category.ashx", "id", b.ToString()))
		' Hiding sets display to 0, and the page then emits a fade for that tree node.
		Assert.Equal(0, Id("select display from MelriTec_Category where id=" & b))
		Assert.Contains("$('#div_tree_" & b & "').fadeTo", admin.Get("Get.aspx"))
		' Moving the second category up places it before the first. Moving it down afterwards
		' gives it the larger sort value again.
		Assert.Equal("1", admin.Post("ashx/up_category.ashx", "id", b.ToString()))
		page = admin.Get("Get.aspx")
		Assert.True(page.IndexOf("div_tree_" & b & """") < page.IndexOf("div_tree_" & a & """"))
		Assert.Equal("1", admin.Post("ashx/down_category.ashx", "id", b.ToString()))
		Assert.True(Id("select sort from MelriTec_Category where id=" & b) > Id("select sort from MelriTec_Category where id=" & a))
		' A deleted category disappears from the database and from the tree.
		Assert.Equal("1", admin.Post("ashx/del_category.ashx", "id", a.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Category where id=" & a))
		Assert.DoesNotContain("div_tree_" & a & """", admin.Get("Get.aspx"))

		' 货架：商品上移、下移、清空一位
		Dim shelf As Integer = AddCategory(admin, 0, Unique("Shelf"), 1)
		' Two products sit at positions 0 and 1 on a new shelf.
		Dim p1 As Integer = AddProduct(Unique("Pro"), shelf, 0)
		Dim p2 As Integer = AddProduct(Unique("Pro"), shelf, 1)
		page = admin.Get("Get.aspx")
		' Each shelf slot gets an edit window and up/down buttons carrying the product, shelf and
		' site root.
		Assert.Contains("showWin('url','/window/edit_shelf.aspx',{cid:" & shelf & ",id:" & p2 & "},482)", page)
		Assert.Contains("sort_product('/ashx/up_product.ashx'," & p2 & "," & shelf & ",'/')", page)
		' Moving p2 up puts it before p1 in the rendered shelf. Moving it down restores the larger
		' sort value.
		Assert.Equal("1", admin.Post("ashx/up_product.ashx", "proid", p2.ToString(), "cid", shelf.ToString()))
		page = admin.Get("Get.aspx")
		Assert.True(page.IndexOf("id=""li_" & p2 & """") < page.IndexOf("id=""li_" & p1 & """"))
		Assert.Equal("1", admin.Post("ashx/down_product.ashx", "proid", p2.ToString(), "cid", shelf.ToString()))
		Assert.True(Sort(shelf, p2) > Sort(shelf, p1))
		' Clearing takes the slot's current position and removes that Sort row, which was p1's
		' only one.
		Assert.Equal("1", admin.Post("ashx/clear_product.ashx", "proid", p1.ToString(), "cid", shelf.ToString(), "sort", Sort(shelf, p1).ToString()))
		Assert.DoesNotContain("id=""li_" & p1 & """", admin.Get("Get.aspx"))
		Assert.Equal(0, Id("select count(*) from MelriTec_Sort where proid=" & p1))

		' 只剩一件的货架与末尾没有标志的品牌，列表与表格行都闭合
		site.Exec("insert into MelriTec_Product(name,Sty,url,Cid,Brand,ProNo,Content) values('nologo',2,'http://a.example/','','','','')")
		' max(id) picks the row just inserted. The first brand has no image row, and the second
		' gets one.
		Dim bare As Integer = Id("select max(id) from MelriTec_Product")
		site.Exec("insert into MelriTec_Product(name,Sty,url,Cid,Brand,ProNo,Content) values('logo',2,'http://b.example/','','','','')")
		Dim logo As Integer = Id("select max(id) from MelriTec_Product")
		site.Exec("insert into MelriTec_Img(Cid,proid,sty,Sort,imgurl) values('0'," & logo & ",2,0,'/UpFile/logo.jpg')")
		' The page is captured before cleanup, and the rows are removed before any check, so a
		' failing check leaves no test brands behind.
		page = admin.Get("Get.aspx")
		site.Exec("delete from MelriTec_Img where proid=" & logo)
		site.Exec("delete from MelriTec_Product where id in (" & bare & "," & logo & ")")
		Assert.Contains("http://b.example/", page)
		' Equal counts of opening and closing list and row tags show that the shelf with one
		' product and the brand markup both close their elements.
		Assert.Equal(SiteFixture.Count(page, "<ul"), SiteFixture.Count(page, "</ul>"))
		Assert.Equal(SiteFixture.Count(page, "<tr"), SiteFixture.Count(page, "</tr>"))
	End Sub

	''' <summary>
	''' Path stores the chain of ids joined with |, so the child of top has the path top|son.
	''' </summary>
	<Fact>
	Public Sub DeletingACategoryTakesItsSubCategoriesAndTheProductsFiledNowhereElse()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim top As Integer = AddCategory(admin, 0, Unique("Top"))
		Dim son As Integer = AddCategory(admin, top, Unique("Son"))
		Dim other As Integer = AddCategory(admin, 0, Unique("Other"))
		Assert.Equal(top & "|" & son, site.Scalar("select Path from MelriTec_Category where id=" & son))
		' One product is filed only under the child category. The other is also filed under a
		' second top-level category, through both a Sort row and its Cid list.
		Dim only As Integer = AddProduct(Unique("Only"), son, 0)
		Dim both As Integer = AddProduct(Unique("Both"), son, 1)
		site.Exec("insert into MelriTec_Sort(cid,proid,sort,sty) values(" & other & "," & both & ",0,0)")
		site.Exec("update MelriTec_Product set Cid='" & son & "," & other & "' where id=" & both)
		' Deleting top also deletes its child and the product filed nowhere else. The shared
		' product keeps only the other category in Cid.
		Assert.Equal("1", admin.Post("ashx/del_category.ashx", "id", top.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Category where id in (" & top & "," & son & ")"))
		Assert.Equal(0, Id("select count(*) from MelriTec_Product where id=" & only))
		Assert.Equal(other.ToString(), site.Scalar("select Cid from MelriTec_Product where id=" & both))
		' 名称为空、上级不存在、分类不存在时不做任何事
		Assert.Equal("0", admin.Post("ashx/add_category.ashx", "fid", "0", "name", " "))
		' top was deleted above, so it now names a parent and a category that no longer exist.
		' Both requests are refused with 0, as is the name made only of a space.
		Assert.Equal("0", admin.Post("ashx/add_category.ashx", "fid", top.ToString(), "name", Unique("Lost")))
		Assert.Equal("0", admin.Post("ashx/del_category.ashx", "id", top.ToString()))
	End Sub

	<Fact>
	Public Sub AdminProductListShowsACategoryWithItsSubCategoriesPagedAndSearched()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim top As Integer = AddCategory(admin, 0, Unique("List"))
		Dim son As Integer = AddCategory(admin, top, Unique("Sub"))
		site.Exec("update MelriTec_Category set ColumnNums=3 where id=" & top)
		Dim mark As String = Unique("Item")
		Dim inSon As Integer = AddProduct(mark & "son", son, 0)
		For i As Integer = 1 To 15
			AddProduct(mark & "n" & i, top, i)
		Next
		Dim page As String = admin.Get("Get_List.aspx?Cid=" & top)
		Assert.Contains("id=""li_" & inSon & """", page)
		' A product filed under a child category still appears in its parent's list, and its
		' buttons carry the parent's cid.
		Assert.Contains("showWin('url','/window/edit_product.aspx',{cid:" & top & ",id:" & inSon & ",pagenow:1},600)", page)
		Assert.Contains("sort_product('/ashx/down_product.ashx'," & inSon & "," & top & ",'/')", page)
		Assert.Contains("showWin('url','/window/edit_category_list.aspx',{cid:" & top & ",action:'product'},600)", page)
		' The pager link carries the category and the empty keyword to page 2.
		Assert.Contains("Get_List.aspx?Cid=" & top & "&amp;keys=&amp;pagenow=2", page)
		Assert.DoesNotContain(mark & "n15<", page)
		' The page-number parameter is also accepted with a capital P.
		Assert.Contains(mark & "n15<", admin.Get("Get_List.aspx?Cid=" & top & "&Pagenow=2"))
		' 关键字只留下相符的商品；没有分类时为全店搜索
		page = admin.Get("Get_List.aspx?Cid=" & top & "&keys=" & mark & "son")
		Assert.Contains("id=""li_" & inSon & """", page)
		' The trailing < keeps "n1" from matching n10 to n15, so this checks that product n1 is
		' filtered out.
		Assert.DoesNotContain(mark & "n1<", page)
		' With no category, a keyword search covers the whole shop and shows a search-results
		' heading.
		Assert.Contains("搜索结果", admin.Get("Get_List.aspx?keys=" & mark & "son"))
	End Sub

	<Fact>
	Public Sub OlderListIncludesSubCategoriesAndProductDetailShowsTheProduct()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim top As Integer = AddCategory(admin, 0, Unique("Old"))
		Dim son As Integer = AddCategory(admin, top, Unique("Sub"))
		Dim name As String = Unique("Deep")
		Dim proid As Integer = AddProduct(name, son, 0)
		' The older product list also includes products from sub-categories.
		Dim page As String = admin.Get("Get_Product.aspx?cid=" & top)
		Assert.Contains("id=""li_" & proid & """", page)
		Assert.Contains("window/edit_product.aspx',{cid:" & top & ",id:" & proid & ",pagenow:1}", page)
		page = admin.Get("Get_product_info.aspx?cid=" & son & "&proid=" & proid)
		Assert.Contains("<h3>" & name & "</h3>", page)
		' The detail page shows the price of 10 set by AddProduct.
		Assert.Contains("<span class=""money"">￥10</span>", page)
		Assert.Contains("showWin('url','/window/edit_product.aspx',{cid:" & son & ",id:" & proid & "},624)", page)
	End Sub

	<Fact>
	Public Sub CategoryWindowRenamesAndSortsDeletesAndAddsSubCategories()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim top As Integer = AddCategory(admin, 0, Unique("Win"))
		Dim a As Integer = AddCategory(admin, top, Unique("A"))
		Dim b As Integer = AddCategory(admin, top, Unique("B"))
		' This page is fetched before any renaming. It is also reused further down to check the
		' sort button of the second child.
		Dim page As String = admin.Get("window/edit_category.aspx?cid=" & top)
		Assert.Contains("edit_category('/ashx/edit_category.ashx','txt_title'," & top & ")", page)
		Assert.Contains("id=""txt_title_" & b & """", page)
		Assert.Contains("del_category_son('/ashx/del_category.ashx'," & a & ")", page)
		Dim name As String = Unique("Renamed")
		' The same handler renames top-level and child categories alike.
		Assert.Equal("1", admin.Post("ashx/edit_category.ashx", "id", top.ToString(), "name", name))
		Assert.Equal("1", admin.Post("ashx/edit_category.ashx", "id", a.ToString(), "name", name & "a"))
		Assert.Contains("value=""" & name & """", admin.Get("window/edit_category.aspx?cid=" & top))
		Assert.Contains("sort_category_son('/ashx/up_category.ashx'," & b & ",'up')", page)
		Assert.Equal("1", admin.Post("ashx/del_category.ashx", "id", a.ToString()))
		Dim c As Integer = AddCategory(admin, top, Unique("C"))
		' A child added after the deletion gets the path top|c and depth 2.
		Assert.Equal(top & "|" & c, site.Scalar("select Path from MelriTec_Category where id=" & c))
		Assert.Equal(2, Id("select Depth from MelriTec_Category where id=" & c))
		page = admin.Get("window/edit_category.aspx?cid=" & top)
		Assert.DoesNotContain("id=""li_" & a & """", page)
		Assert.Contains("id=""li_" & c & """", page)
		' The admin home lists the new child category in its tree.
		Assert.Contains("<li id=""li_category_" & c & """>", admin.Get("Get.aspx"))
		' 两个分类都有下级时，商品窗口的类别列表把每个下级列在它的上级之下
		Dim other As Integer = AddCategory(admin, 0, Unique("Win"))
		' Each top-level category gets a child. The product window's select must list top, then
		' its children in creation order (b, c, e), then other, then d.
		Dim d As Integer = AddCategory(admin, other, Unique("D"))
		Dim e As Integer = AddCategory(admin, top, Unique("E"))
		page = admin.Get("window/edit_product.aspx?cid=" & top)
		Dim order As Integer() = {top, b, c, e, other, d}
		For i As Integer = 1 To order.Length - 1
			' Each adjacent pair is checked. The index given as the message shows which pair
			' failed.
			Assert.True(page.IndexOf("<option value='" & order(i - 1) & "'") < page.IndexOf("<option value='" & order(i) & "'"), i.ToString())
		Next
	End Sub

	<Fact>
	Public Sub ShelfCategoryWindowSavesNameParentAndRowSize()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim shelf As Integer = AddCategory(admin, 0, Unique("Shelf"), 1)
		AddProduct(Unique("Pro"), shelf, 0)
		Dim marked As String = "<i>" & Unique("Tag") & "</i>"
		AddCategory(admin, 0, marked)
		' The window shows the shelf's product count and lists categories with their names
		' HTML-encoded. The shelf itself appears as an option without being selected.
		Dim page As String = admin.Get("window/edit_category_son.aspx?cid=" & shelf)
		Assert.Contains("<td>1 件</td>", page)
		Assert.Contains(">" & WebUtility.HtmlEncode(marked) & "</option>", page)
		Assert.Contains("<option value='" & shelf & "' >", page)
		' The window's script sets the row-size select to 5 for this shelf.
		Assert.Contains("$('#sel_column').val('5')", page)
		Dim name As String = Unique("Rack")
		' Saving with fid 0 keeps the shelf top-level and sets three per row. The home page then
		' shows the new name and a 170px width.
		Assert.Equal("1", admin.Post("ashx/save_category.ashx", "id", shelf.ToString(), "name", name, "fid", "0", "columnnums", "3"))
		Assert.Equal(3, Id("select ColumnNums from MelriTec_Category where id=" & shelf))
		page = admin.Get("Get.aspx")
		Assert.Contains("<div id=""div_category_" & shelf & """>" & name & "</div>", page)
		Assert.Contains("width=""170px""", page)
		' 其他每行数不改；选另一个分类作上级时路径随之改变，再次保存（未选上级）时上级不变
		Dim top As Integer = AddCategory(admin, 0, Unique("Top"))
		' Moving the shelf under another category changes its Path to top|shelf, while its row
		' size stays 3.
		Assert.Equal("1", admin.Post("ashx/save_category.ashx", "id", shelf.ToString(), "name", name, "fid", top.ToString(), "columnnums", "4"))
		Assert.Equal(3, Id("select ColumnNums from MelriTec_Category where id=" & shelf))
		Assert.Equal(top & "|" & shelf, site.Scalar("select Path from MelriTec_Category where id=" & shelf))
		' Saving again with fid 0 leaves the parent as top.
		Assert.Equal("1", admin.Post("ashx/save_category.ashx", "id", shelf.ToString(), "name", name, "fid", "0", "columnnums", "3"))
		Assert.Equal(top, Id("select fid from MelriTec_Category where id=" & shelf))
		' 上级不能是它自己或它的下级
		Dim son As Integer = AddCategory(admin, shelf, Unique("Son"))
		' Choosing the shelf's own child or the shelf itself as parent is refused with 0. Parent
		' and product count stay as they were.
		Assert.Equal("0", admin.Post("ashx/save_category.ashx", "id", shelf.ToString(), "name", name, "fid", son.ToString()))
		Assert.Equal("0", admin.Post("ashx/save_category.ashx", "id", shelf.ToString(), "name", name, "fid", shelf.ToString()))
		Assert.Equal(top, Id("select fid from MelriTec_Category where id=" & shelf))
		Assert.Contains("<td>1 件</td>", admin.Get("window/edit_category_son.aspx?cid=" & shelf))
	End Sub

	<Fact>
	Public Sub CategoryListWindowEditsTheCategoryOrStartsANewProduct()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim cid As Integer = AddCategory(admin, 0, Unique("Cl"))
		' With action=category, the window saves the category, passing false, and keeps the
		' add-product section hidden.
		Dim page As String = admin.Get("window/edit_category_list.aspx?cid=" & cid & "&action=category")
		Assert.Contains("save_category('/ashx/save_category.ashx'," & cid & ",false)", page)
		' The expected markup includes a line feed and a tab, so the template's whitespace must
		' match exactly.
		Assert.Contains("<div style=""display:none;"">" & vbLf & vbTab & "<div class=""title01"">添加商品", page)
		' With action=product, the category is preselected, and the button opens the product
		' window for the chosen cid.
		page = admin.Get("window/edit_category_list.aspx?cid=" & cid & "&action=product")
		Assert.Contains("<option value='" & cid & "' selected>", page)
		Assert.Contains("window/edit_product.aspx?cid='+$('#sel_cid').val()", page)
		Dim name As String = Unique("Cl")
		' Saving without fid changes only the name and the row size.
		Assert.Equal("1", admin.Post("ashx/save_category.ashx", "id", cid.ToString(), "name", name, "columnnums", "3"))
		Assert.Equal(name, site.Scalar("select Name from MelriTec_Category where id=" & cid))
		Assert.Equal(3, Id("select ColumnNums from MelriTec_Category where id=" & cid))
	End Sub

	<Fact>
	Public Sub ProductWindowSavesTheProductFilesItAndManagesItsImages()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim cid As Integer = AddCategory(admin, 0, Unique("Pw"))
		Dim shelf As Integer = AddCategory(admin, 0, Unique("PwShelf"), 1)
		Dim page As String = admin.Get("window/edit_product.aspx?cid=" & cid)
		Assert.Contains("<option value='" & cid & "' selected>", page)
		Assert.Contains("edit_product('/ashx/edit_product.ashx',-1," & cid & ")", page)
		Dim name As String = Unique("Pw")
		' id -1 creates a product, and the reply is the new product's id. sel_cid lists the chosen
		' categories separated by commas, and the trailing 0 is dropped.
		Dim proid As Integer = CInt(admin.Post("ashx/edit_product.ashx", "id", "-1", "name", name, "price", "99", "zprice", "120", "brand", "Acme", "prono", "X-1",
			"field1", "Color", "field1_value", "Red", "field2", "", "field2_value", "", "field3", "Size", "field3_value", "L", "content", "<p>Hi</p>", "sel_cid", cid & "," & shelf & ",0"))
		' Cid keeps the category and the shelf, and each gets its own Sort row.
		Assert.Equal(cid & "," & shelf, site.Scalar("select Cid from MelriTec_Product where id=" & proid))
		Assert.Equal(99, Id("select price from MelriTec_Product where id=" & proid))
		Assert.Equal(2, Id("select count(*) from MelriTec_Sort where proid=" & proid))
		Assert.Contains("id=""li_" & proid & """", admin.Get("Get_List.aspx?Cid=" & cid))
		Assert.Contains("id=""li_" & proid & """", admin.Get("Get.aspx"))
		' 货架上的一位不算目录中的归类：全店搜索只列出一次
		Assert.Equal(1, Text.RegularExpressions.Regex.Matches(site.NewBrowser().Get("Product_List.aspx?keys=" & name), "add_ordersinfo\(").Count)
		' The window reloads the saved fields. The content's markup is encoded in its textarea,
		' and the shelf is selected.
		page = admin.Get("window/edit_product.aspx?cid=" & cid & "&id=" & proid)
		Assert.Contains("value=""Red""", page)
		Assert.Contains("&lt;p&gt;Hi&lt;/p&gt;</textarea>", page)
		Assert.Contains("<option value='" & shelf & "' selected>", page)
		' 去掉货架，只留在分类中
		Assert.Equal(proid.ToString(), admin.Post("ashx/edit_product.ashx", "id", proid.ToString(), "name", name, "price", "89", "sel_cid", cid.ToString()))
		' Saving with only the category removes the product's shelf slot and keeps the new price.
		Assert.Equal(0, Id("select count(*) from MelriTec_Sort where proid=" & proid & " and cid=" & shelf))
		Assert.Equal(89, Id("select price from MelriTec_Product where id=" & proid))

		' 图片：上传两张（原图与 S、M、L 缩略图），下移、删除
		Assert.Equal("1", Upload(proid, "a.gif", Gif))
		' Each upload adds one image row. Ordering by id gives the first and the second.
		Assert.Equal("1", Upload(proid, "b.gif", Gif))
		Dim first As Integer = Id("select id from MelriTec_Img where proid=" & proid & " order by id")
		Dim second As Integer = Id("select id from MelriTec_Img where proid=" & proid & " order by id desc")
		' The stored path starts with /UpFile/. Its base name is used to find the original and the
		' _S, _M and _L files written beside it.
		Dim url As String = CStr(site.Scalar("select imgurl from MelriTec_Img where id=" & first))
		Assert.StartsWith("/UpFile/", url)
		For Each size As String In {"", "_S", "_M", "_L"}
			Assert.True(File.Exists(Path.Combine(site.Root, "UpFile", Path.GetFileNameWithoutExtension(url) & size & ".gif")), size)
		Next
		page = admin.Get("window/edit_product.aspx?cid=" & cid & "&id=" & proid)
		' The window lists images in order, with img0 being the first upload.
		Assert.Contains("<img id=""img0"" value=""" & first & """", page)
		Assert.Contains("down_img(" & first & ")", page)
		' The category list shows the small thumbnail, prefixed with "/." like other stored image
		' paths.
		Assert.Contains("src=""/./UpFile/" & Path.GetFileNameWithoutExtension(url) & "_S.gif""", admin.Get("Get_List.aspx?Cid=" & cid))
		' Moving the first image down makes the second one img0. Moving it up restores the order.
		Assert.Equal("1", admin.Post("ashx/down_img.ashx", "id", first.ToString()))
		Assert.Contains("<img id=""img0"" value=""" & second & """", admin.Get("window/edit_product.aspx?cid=" & cid & "&id=" & proid))
		Assert.Equal("1", admin.Post("ashx/up_img.ashx", "id", first.ToString()))
		' Deleting an image removes its row and its thumbnail file.
		Assert.Equal("1", admin.Post("ashx/del_img.ashx", "proid", proid.ToString(), "id", first.ToString(), "cid", cid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Img where id=" & first))
		Assert.False(File.Exists(Path.Combine(site.Root, "UpFile", Path.GetFileNameWithoutExtension(url) & "_S.gif")))
	End Sub

	<Fact>
	Public Sub ProductNeedsANameACategoryAndAnImageFile()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim cid As Integer = AddCategory(admin, 0, Unique("Rule"))
		Dim name As String = Unique("Rule")
		' A product with no real category (sel_cid 0) or a blank name is refused with 0, and no
		' row is written.
		Assert.Equal("0", admin.Post("ashx/edit_product.ashx", "id", "-1", "name", name, "sel_cid", "0"))
		Assert.Equal("0", admin.Post("ashx/edit_product.ashx", "id", "-1", "name", " ", "sel_cid", cid.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Product where name='" & name & "'"))
		Dim proid As Integer = AddProduct(name, cid, 0)
		' A text file is refused, and so is an upload for product id -1. Neither leaves an image
		' row.
		Assert.Equal("0", Upload(proid, "note.txt", Text.Encoding.ASCII.GetBytes("not an image")))
		Assert.Equal("0", Upload(-1, "a.gif", Gif))
		Assert.Equal(0, Id("select count(*) from MelriTec_Img where proid=" & proid))
	End Sub

	<Fact>
	Public Sub ShelfWindowPutsAnotherProductOnTheSlot()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim cid As Integer = AddCategory(admin, 0, Unique("From"))
		Dim shelf As Integer = AddCategory(admin, 0, Unique("OnShelf"), 1)
		' The old product sits in the category at position 0 and in the shelf's only slot. The
		' replacement waits in the same category at position 1.
		Dim old As Integer = AddProduct(Unique("Old"), cid, 0)
		site.Exec("insert into MelriTec_Sort(cid,proid,sort,sty) values(" & shelf & "," & old & ",0,0)")
		site.Exec("update MelriTec_Product set Cid='" & cid & "," & shelf & "' where id=" & old)
		Dim name As String = Unique("New")
		Dim pick As Integer = AddProduct(name, cid, 1)
		' The shelf window lists categories to choose from, leaving out the shelf itself.
		Dim page As String = admin.Get("window/edit_shelf.aspx?cid=" & shelf & "&id=" & old)
		Assert.Contains("onchange=""javascript:choose_pro($('#sel_cid').val())""", page)
		Assert.Contains("<option value='" & cid & "' >", page)
		Assert.DoesNotContain("<option value='" & shelf & "' ", page)
		' choose_pro returns a link for each product in the category, each calling set_shelf with
		' that product's id.
		Assert.Contains("<a href=""javascript:"" onclick=""set_shelf(" & pick & ")"">" & name & "</a>", admin.Post("ashx/choose_pro.ashx", "cid", cid.ToString()))
		' Replacing the slot drops the shelf from the old product's Cid and puts it at the front
		' of the new product's Cid.
		Assert.Equal("1", admin.Post("ashx/edit_shelf.ashx", "cid", shelf.ToString(), "id", old.ToString(), "proid", pick.ToString()))
		page = admin.Get("Get.aspx")
		Assert.Contains("id=""li_" & pick & """", page)
		Assert.DoesNotContain("id=""li_" & old & """", page)
		Assert.Equal(cid.ToString(), site.Scalar("select Cid from MelriTec_Product where id=" & old))
		Assert.Equal(shelf & "," & cid, site.Scalar("select Cid from MelriTec_Product where id=" & pick))
		' 已在货架上的商品不能再放一次
		Assert.Equal("0", admin.Post("ashx/edit_shelf.ashx", "cid", shelf.ToString(), "id", pick.ToString(), "proid", pick.ToString()))
	End Sub

End Class
