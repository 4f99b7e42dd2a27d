' Builds an admin editing view of brand entries. On first load it reads a style record to fill the
' title box. It then walks product rows filtered by sty=2 and, for each one that has a matching
' image row, appends markup with the image, edit and delete icons, and a hidden upload form. All
' markup goes into one StringBuilder, which is assigned to Lab_img at the end.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MelriTec.BLL
Imports MelriTec.Model
Imports System.Text
Imports System.IO
Imports System.Xml.XPath
Imports System.Web.HttpServerUtility
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging
Partial Class Aspx_1_Window_Edit_Brand
    Inherits System.Web.UI.Page
    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style

    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Bll_Img As New MelriTec.BLL.MelriTec_Img
    Dim Model_Img As New MelriTec.Model.MelriTec_Img
    Dim Config As New Config
    ''' <summary>
    ''' ImgPath and ShopPath are read from Config when the page object is created; they prefix the
    ''' icon and brand image paths in the generated markup.
    ''' </summary>
    Public ImgPath As String = Config.ImgPath
    Public ShopPath As String = Config.ShopPath.ToString()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pub As New PubLib
        pub.IsAdmin()
        ' The list is built only on the first request, not on postbacks; the admin check above
        ' runs on every request.
        If Not IsPostBack Then

            main()
        End If

    End Sub

    Private Sub main()
        ' CInt throws if StyleId does not yield a numeric value.
        Dim styleid As Integer = CInt(Config.StyleId())
        Dim str As New System.Text.StringBuilder
        Dim i As Integer = 0
        ' When no style record exists for the id, the title box keeps its markup default.
        If Bll_Style.Exists(styleid) Then
            Model_Style = Bll_Style.GetModel(styleid)
            txt_title.Value = Model_Style.Title_brannd.ToString()
        End If
        ' Display order follows sort ascending, then id descending.
        Dim DS_Product_list As DataSet = Bll_Product.GetList("sty=2 order by sort,id desc")
        For i = 0 To DS_Product_list.Tables(0).Rows.Count - 1
            ' The image table is queried twice per product, once to test for a row and once to
            ' load it; products without an image row produce no markup at all.
            If Bll_Img.GetList("sty=2 and proid=" & DS_Product_list.Tables(0).Rows(i)("id") & "").Tables(0).Rows.Count > 0 Then
                Model_Img = Bll_Img.GetModel("sty=2 and proid=" & DS_Product_list.Tables(0).Rows(i)("id") & "")

                str.Append("<div id=""div_" & DS_Product_list.Tables(0).Rows(i)("id") & """>")
                If DS_Product_list.Tables(0).Rows(i)("url").ToString().Trim() <> "" And DS_Product_list.Tables(0).Rows(i)("url").ToString().Trim() <> "http://" Then
                    ' The image src is ShopPath, then ".", then imgurl.
                    str.Append("<a href=""" & DS_Product_list.Tables(0).Rows(i)("url") & """><img id=""img_" & DS_Product_list.Tables(0).Rows(i)("id") & """ width=""108px"" height=""23px"" src=""" & ShopPath & "." & Model_Img.imgurl & """ /></a>&nbsp;")
                Else
                    str.Append("<img id=""img_" & DS_Product_list.Tables(0).Rows(i)("id") & """ src=""" & ShopPath & "." & Model_Img.imgurl & """ width=""108px"" height=""23px"" />&nbsp;")
                End If
                ' The edit icon toggles this product's div_upfile_ panel via jQuery; the delete
                ' icon calls del with the product id.
                str.Append("<a href=""javascript:"" onclick=""$('#div_upfile_" & DS_Product_list.Tables(0).Rows(i)("id") & "').toggle();""><img id=""img_" & DS_Product_list.Tables(0).Rows(i)("id") & """ src=""" & ImgPath & "img/b01.gif"" title=""点击此处编辑""></a><a id=""a_hid""  href=""javascript:"" onclick=""del(" & DS_Product_list.Tables(0).Rows(i)("id") & ");""><img src=""" & ImgPath & "img/b05.gif"" alt=""点击此处可删除"" /></a>")
                ' Inputs are named and keyed by product id so ajaxFileUpload(id) can locate them;
                ' the url box is prefilled with the current url.
                str.Append("<div id=""div_upfile_" & DS_Product_list.Tables(0).Rows(i)("id") & """ style=""display:none;""><input id=""fileToUpload_" & DS_Product_list.Tables(0).Rows(i)("id") & """ type=""file"" size=""45"" name=""fileToUpload_" & DS_Product_list.Tables(0).Rows(i)("id") & """ class=""input315_19""><br /><input name=""txt_url_" & DS_Product_list.Tables(0).Rows(i)("id") & """ id=""txt_url_" & DS_Product_list.Tables(0).Rows(i)("id") & """ type=""text"" value=""" & DS_Product_list.Tables(0).Rows(i)("url") & """ class=""input_15"" style=""width:315px;"" />&nbsp;<input name=""button_" & DS_Product_list.Tables(0).Rows(i)("id") & """ id=""button_" & DS_Product_list.Tables(0).Rows(i)("id") & """ type=""button"" class=""button01"" value=""修改"" onclick=""return ajaxFileUpload(" & DS_Product_list.Tables(0).Rows(i)("id") & ");"" /></div>")
                str.Append("<br />")
                str.Append("</div>")
            End If
        Next

        ' With no qualifying products, the label receives no markup.
        Lab_img.Text = str.ToString

    End Sub
End Class
