Imports Xunit

''' <summary>
''' 商品目录管理：分类、商品、货架与图片（issue 5），以管理员身份经 HTTP 操作
''' </summary>
<Collection("Site")>
Public Class CatalogueTests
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

	''' <summary>经 add_category.ashx 添加分类，返回它的 id</summary>
	Private Function AddCategory(ByVal admin As Browser, ByVal fid As Integer, ByVal name As String, Optional ByVal sty As Integer = 0) As Integer
		Assert.Equal("1", admin.Post("ashx/add_category.ashx", "fid", fid.ToString(), "name", name, "sty", sty.ToString()))
		Return Id("select id from MelriTec_Category where Name='" & name & "'")
	End Function

	''' <summary>直接写入一件商品并把它归在 cid 下（sort 位），返回它的 id</summary>
	Private Function AddProduct(ByVal name As String, ByVal cid As Integer, ByVal sort As Integer) As Integer
		site.Exec("insert into MelriTec_Product(name,price,zprice,ProNo,Brand,Sty,Cid,Display,Content) values('" & name & "',10,12,'N-1','Acme',0,'" & cid & "',1,'')")
		Dim proid As Integer = Id("select id from MelriTec_Product where name='" & name & "'")
		site.Exec("insert into MelriTec_Sort(cid,proid,sort,sty) values(" & cid & "," & proid & "," & sort & ",0)")
		Return proid
	End Function

	Private Function Sort(ByVal cid As Integer, ByVal proid As Integer) As Integer
		Return Id("select sort from MelriTec_Sort where cid=" & cid & " and proid=" & proid)
	End Function

	<Fact>
	Public Sub AVisitorIsTurnedAwayFromTheAdminPagesAndHandlers()
		Dim visitor As Browser = site.NewBrowser()
		Dim name As String = Unique("Cat")
		Assert.DoesNotContain("txt_category", visitor.Get("Get.aspx"))
		Assert.DoesNotContain("Get.aspx", visitor.LastUrl)
		visitor.Post("ashx/add_category.ashx", "fid", "0", "name", name)
		Assert.Equal(0, Id("select count(*) from MelriTec_Category where Name='" & name & "'"))
	End Sub

	<Fact>
	Public Sub AdminHomeEditsTheCategoryTreeAndTheShelves()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim first As String = Unique("Tree"), second As String = Unique("Tree")
		Dim a As Integer = AddCategory(admin, 0, first)
		Dim b As Integer = AddCategory(admin, 0, second)
		Dim page As String = admin.Get("Get.aspx")
		Assert.Contains("id=""txt_category""", page)
		Assert.Contains("showWin('url','/window/edit_notice.aspx',{},600)", page)
		Assert.Contains("<a href=""Get_List.aspx?Cid=" & a & """  style=""color:#000000"">" & first & "</a>", page)
		Assert.Contains("showWin('url','/window/edit_category.aspx',{cid:" & a & "},424)", page)
		Assert.True(page.IndexOf("div_tree_" & a & """") < page.IndexOf("div_tree_" & b & """"))

		' 隐藏后淡出，上移后换位，删除后消失
		Assert.Equal("1", admin.Post("ashx/dis_category.ashx", "id", b.ToString()))
		Assert.Equal(0, Id("select display from MelriTec_Category where id=" & b))
		Assert.Contains("$('#div_tree_" & b & "').fadeTo", admin.Get("Get.aspx"))
		Assert.Equal("1", admin.Post("ashx/up_category.ashx", "id", b.ToString()))
		page = admin.Get("Get.aspx")
		Assert.True(page.IndexOf("div_tree_" & b & """") < page.IndexOf("div_tree_" & a & """"))
		Assert.Equal("1", admin.Post("ashx/down_category.ashx", "id", b.ToString()))
		Assert.True(Id("select sort from MelriTec_Category where id=" & b) > Id("select sort from MelriTec_Category where id=" & a))
		Assert.Equal("1", admin.Post("ashx/del_category.ashx", "id", a.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Category where id=" & a))
		Assert.DoesNotContain("div_tree_" & a & """", admin.Get("Get.aspx"))

		' 货架：商品上移、下移、清空一位
		Dim shelf As Integer = AddCategory(admin, 0, Unique("Shelf"), 1)
		Dim p1 As Integer = AddProduct(Unique("Pro"), shelf, 0)
		Dim p2 As Integer = AddProduct(Unique("Pro"), shelf, 1)
		page = admin.Get("Get.aspx")
		Assert.Contains("showWin('url','/window/edit_shelf.aspx',{cid:" & shelf & ",id:" & p2 & "},482)", page)
		Assert.Contains("sort_product('/ashx/up_product.ashx'," & p2 & "," & shelf & ",'/')", page)
		Assert.Equal("1", admin.Post("ashx/up_product.ashx", "proid", p2.ToString(), "cid", shelf.ToString()))
		page = admin.Get("Get.aspx")
		Assert.True(page.IndexOf("id=""li_" & p2 & """") < page.IndexOf("id=""li_" & p1 & """"))
		Assert.Equal("1", admin.Post("ashx/down_product.ashx", "proid", p2.ToString(), "cid", shelf.ToString()))
		Assert.True(Sort(shelf, p2) > Sort(shelf, p1))
		Assert.Equal("1", admin.Post("ashx/clear_product.ashx", "proid", p1.ToString(), "cid", shelf.ToString(), "sort", Sort(shelf, p1).ToString()))
		Assert.DoesNotContain("id=""li_" & p1 & """", admin.Get("Get.aspx"))
		Assert.Equal(0, Id("select count(*) from MelriTec_Sort where proid=" & p1))
	End Sub

	<Fact>
	Public Sub DeletingACategoryTakesItsSubCategoriesAndTheProductsFiledNowhereElse()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim top As Integer = AddCategory(admin, 0, Unique("Top"))
		Dim son As Integer = AddCategory(admin, top, Unique("Son"))
		Dim other As Integer = AddCategory(admin, 0, Unique("Other"))
		Assert.Equal(top & "|" & son, site.Scalar("select Path from MelriTec_Category where id=" & son))
		Dim only As Integer = AddProduct(Unique("Only"), son, 0)
		Dim both As Integer = AddProduct(Unique("Both"), son, 1)
		site.Exec("insert into MelriTec_Sort(cid,proid,sort,sty) values(" & other & "," & both & ",0,0)")
		site.Exec("update MelriTec_Product set Cid='" & son & "," & other & "' where id=" & both)
		Assert.Equal("1", admin.Post("ashx/del_category.ashx", "id", top.ToString()))
		Assert.Equal(0, Id("select count(*) from MelriTec_Category where id in (" & top & "," & son & ")"))
		Assert.Equal(0, Id("select count(*) from MelriTec_Product where id=" & only))
		Assert.Equal(other.ToString(), site.Scalar("select Cid from MelriTec_Product where id=" & both))
		' 名称为空、上级不存在、分类不存在时不做任何事
		Assert.Equal("0", admin.Post("ashx/add_category.ashx", "fid", "0", "name", " "))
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
		Assert.Contains("showWin('url','/window/edit_product.aspx',{cid:" & top & ",id:" & inSon & ",pagenow:1},600)", page)
		Assert.Contains("sort_product('/ashx/down_product.ashx'," & inSon & "," & top & ",'/')", page)
		Assert.Contains("showWin('url','/window/edit_category_list.aspx',{cid:" & top & ",action:'product'},600)", page)
		Assert.Contains("Get_List.aspx?Cid=" & top & "&amp;keys=&amp;pagenow=2", page)
		Assert.DoesNotContain(mark & "n15<", page)
		Assert.Contains(mark & "n15<", admin.Get("Get_List.aspx?Cid=" & top & "&Pagenow=2"))
		' 关键字只留下相符的商品；没有分类时为全店搜索
		page = admin.Get("Get_List.aspx?Cid=" & top & "&keys=" & mark & "son")
		Assert.Contains("id=""li_" & inSon & """", page)
		Assert.DoesNotContain(mark & "n1<", page)
		Assert.Contains("搜索结果", admin.Get("Get_List.aspx?keys=" & mark & "son"))
	End Sub

	<Fact>
	Public Sub OlderListIncludesSubCategoriesAndProductDetailShowsTheProduct()
		Dim admin As Browser = site.SignedIn("admin", "admin123")
		Dim top As Integer = AddCategory(admin, 0, Unique("Old"))
		Dim son As Integer = AddCategory(admin, top, Unique("Sub"))
		Dim name As String = Unique("Deep")
		Dim proid As Integer = AddProduct(name, son, 0)
		Dim page As String = admin.Get("Get_Product.aspx?cid=" & top)
		Assert.Contains("id=""li_" & proid & """", page)
		Assert.Contains("window/edit_product.aspx',{cid:" & top & ",id:" & proid & ",pagenow:1}", page)
		page = admin.Get("Get_product_info.aspx?cid=" & son & "&proid=" & proid)
		Assert.Contains("<h3>" & name & "</h3>", page)
		Assert.Contains("<span class=""money"">￥10</span>", page)
		Assert.Contains("showWin('url','/window/edit_product.aspx',{cid:" & son & ",id:" & proid & "},624)", page)
	End Sub

End Class
