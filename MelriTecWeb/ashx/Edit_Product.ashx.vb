Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存商品：POST id（没有该商品时新增）、name、price、zprice、brand、prono、field1..3 与 field1..3_value、content、sel_cid（逗号分隔的所属类别），并把商品归在每个所选类别下（MelriTec_Sort），返回商品 id；名称为空或没有选择类别时返回 "0"
''' </summary>
Public Class Ashx_Edit_Product
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' Steps run in a fixed order. It checks the request, loads the product or starts a new one,
    ''' and saves it. It then matches the product's MelriTec_Sort rows to the chosen categories and
    ''' writes the product id.
    ''' </summary>
    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Product As New MelriTec.BLL.MelriTec_Product()
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort()
        Dim Model_Product As New MelriTec.Model.MelriTec_Product()
        Dim cids As New List(Of String)
        ' Entries that are not positive integers, repeats and categories with no record are
        ' dropped, and first-seen order is kept. If categories 3 and 7 exist, "3,x,3,0,7" gives 3
        ' and 7.
        For Each s As String In MelriTec.Common.GSRequest.GetString("sel_cid").Split(","c)
            Dim cid As Integer
            If Integer.TryParse(s, cid) AndAlso cid > 0 AndAlso Not cids.Contains(cid.ToString()) AndAlso Bll_Category.Exists(cid) Then cids.Add(cid.ToString())
        Next
        Dim name As String = MelriTec.Common.GSRequest.GetString("name").Trim()
        ' This check runs before anything is loaded or written, so a rejected request changes
        ' nothing.
        If name = "" OrElse cids.Count = 0 Then
            context.Response.Write("0")
            Return
        End If
        If Bll_Product.Exists(id) Then
            Model_Product = Bll_Product.GetModel(id)
        Else
            ' Only a new product gets these defaults; an existing one keeps its stored Sty,
            ' Display, htmlurl and Url.
            Model_Product.Sty = "0"
            Model_Product.Display = 1
            Model_Product.htmlurl = ""
            Model_Product.Url = ""
        End If
        Model_Product.name = name
        ' price and zprice are read as integers and become 0 when missing or not numeric.
        Model_Product.price = MelriTec.Common.GSRequest.GetInt("price", 0)
        Model_Product.zprice = MelriTec.Common.GSRequest.GetInt("zprice", 0)
        Model_Product.Brand = MelriTec.Common.GSRequest.GetString("brand")
        Model_Product.ProNo = MelriTec.Common.GSRequest.GetString("prono")
        Model_Product.Field1 = MelriTec.Common.GSRequest.GetString("field1")
        Model_Product.Field1_value = MelriTec.Common.GSRequest.GetString("field1_value")
        Model_Product.Field2 = MelriTec.Common.GSRequest.GetString("field2")
        Model_Product.Field2_value = MelriTec.Common.GSRequest.GetString("field2_value")
        Model_Product.Field3 = MelriTec.Common.GSRequest.GetString("field3")
        Model_Product.Field3_value = MelriTec.Common.GSRequest.GetString("field3_value")
        Model_Product.Content = MelriTec.Common.GSRequest.GetString("content")
        ' The cleaned list is stored here and also serves as the IN list when stale Sort rows are
        ' removed below.
        Model_Product.Cid = String.Join(",", cids.ToArray())
        ' Exists is asked again with the id from the request, and it still decides between Update
        ' and Add.
        If Bll_Product.Exists(id) Then
            Bll_Product.Update(Model_Product)
        Else
            Bll_Product.Add(Model_Product)
            ' After Add, the id from LastId replaces the request id, so the Sort rows and the
            ' response use the new product's id.
            id = CatalogueLib.LastId(Bll_Product)
        End If
        ' 归类：去掉未再选的类别，所选类别中还没有的排在最后
        Bll_Sort.Delete(" proid=" & id & " and cid not in (" & Model_Product.Cid & ")")
        For Each cid As String In cids
            ' A category that already holds this product keeps its row and position; only
            ' categories without a row get one.
            If Bll_Sort.GetList(" proid=" & id & " and cid=" & cid).Tables(0).Rows.Count = 0 Then
                Dim Model_Sort As New MelriTec.Model.MelriTec_Sort()
                Model_Sort.cid = CInt(cid)
                Model_Sort.proid = id
                Model_Sort.sort = CatalogueLib.NextSort(Bll_Sort, " cid=" & cid)
                ' The new row takes its sty from the category it is placed in.
                Model_Sort.sty = Bll_Category.GetModel(CInt(cid)).sty
                Bll_Sort.Add(Model_Sort)
            End If
        Next
        context.Response.Write(id)
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
