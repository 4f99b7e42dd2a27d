''' <summary>
''' Admin page for viewing and editing a single order, chosen by the integer "id" query value.
''' Page_Load runs on every request and reads "id" and "Sty". On the first load only, main fills the
''' labels, the two status dropdowns, the price and recipient boxes, and an HTML table of the
''' order's items. Button1_Click reloads the same order, copies the edited fields onto it, stamps
''' status times, and saves it with Update. It then shows an alert and redirects to
''' Get_Orders_New.aspx, carrying "Sty" along.
''' </summary>
Public Class Aspx_1_Get_Orders_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each BLL object loads or saves records; the matching Model object holds the loaded record,
    ''' and main and Button1_Click both replace it with a fresh GetModel result.
    ''' </summary>
    Dim Bll_Orders As New MelriTec.BLL.MelriTec_Orders
    Dim Model_Orders As New MelriTec.Model.MelriTec_Orders

    Dim Bll_Users As New MelriTec.BLL.MelriTec_users
    Dim Model_Users As New MelriTec.Model.MelriTec_users

    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As New MelriTec.Model.MelriTec_Product

    Dim Bll_Orders_Info As New MelriTec.BLL.MelriTec_Ordersinfo

    Dim Config As New Config
    Public ImgPath As String = Config.ImgPath
    Public ShopPath As String = Config.ShopPath.ToString

    Dim Currency As String = Config.Currency

    ''' <summary>
    ''' Given a default of 0 when the query value is absent; reread on postbacks, so Button1_Click
    ''' saves the same order that was shown.
    ''' </summary>
    Dim _Id As Int32 = 0
    Dim _Sty As Int32 = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim p As New PubLib
        p.IsAdmin()

        _Id = MelriTec.Common.GSRequest.GetInt("id", 0)
        _Sty = MelriTec.Common.GSRequest.GetInt("Sty", 0)

        ' Filling only on first load keeps the admin's edits in the controls, so Button1_Click
        ' reads them instead of freshly reloaded values.
        If Not IsPostBack Then
            Call main()
        End If
    End Sub

    Private Sub main()
        ' For an unknown id the controls keep their markup defaults, but the items table is still
        ' queried and built for that id.
        If Bll_Orders.Exists(_Id) Then
            Model_Orders = Bll_Orders.GetModel(_Id)
            Lit_Orders.Text = Model_Orders.orders

            If Bll_Users.Exists(Model_Orders.uid) Then
                Model_Users = Bll_Users.GetModel(Model_Orders.uid)
                Lit_User.Text = Server.HtmlEncode(Model_Users.userName & "(" & Model_Users.nickname & ")")
            Else
                Lit_User.Text = "此用户已不存在"
            End If

            Lit_Cu.Text = Currency
            Lit_Sumprice.Text = Currency & " " & Model_Orders.sumprice
            Txt_Actualprice.Text = Model_Orders.Actualprice
            Lit_Dateandtime.Text = Model_Orders.dateandtime
            Lit_Pay.Text = Server.HtmlEncode(Model_Orders.pay)
            ' State 0 locks the dropdown; states 1 and 2 remove the first list item by position,
            ' so only the remaining choices can be picked.
            Select Case Model_Orders.isPay
                Case 0
                    Dro_IsPay.Items.FindByValue(0).Selected = True
                    Dro_IsPay.Enabled = False
                Case 1
                    Dro_IsPay.Items.FindByValue(1).Selected = True
                    Dro_IsPay.Items.Remove(Dro_IsPay.Items(0))
                Case 2
                    Dro_IsPay.Items.FindByValue(2).Selected = True
                    Dro_IsPay.Items.Remove(Dro_IsPay.Items(0))
            End Select
            ' States 0 and 1 remove the third list item by position; state 2 locks the dropdown.
            Select Case Model_Orders.issend
                Case 0
                    Dro_IsSend.Items.FindByValue(0).Selected = True
                    Dro_IsSend.Items.Remove(Dro_IsSend.Items(2))
                Case 1
                    Dro_IsSend.Items.FindByValue(1).Selected = True
                    Dro_IsSend.Items.Remove(Dro_IsSend.Items(2))
                Case 2
                    Dro_IsSend.Items.FindByValue(2).Selected = True
                    Dro_IsSend.Enabled = False
            End Select
            Lit_Paytime.Text = Model_Orders.PayTime
            Lit_Sendtime.Text = Model_Orders.sendtime
            Lit_Receivedtime.Text = Model_Orders.receivedtime
            Lit_Arrivaltime.Text = Model_Orders.Arrivaltime
            Lit_Message.Text = Server.HtmlEncode(Model_Orders.Message)

            Txt_name.Text = Model_Orders.name
            Txt_tel.Text = Model_Orders.tel
            Txt_address.Text = Model_Orders.address
            Txt_zip.Text = Model_Orders.zip

        End If

        Dim i As Integer = 0
        Dim sb As New System.Text.StringBuilder
        ' The order clause rides inside the filter string, so rows come newest id first; text
        ' columns are HTML-encoded, while nums and price are written as they are.
        Dim ds As DataSet = Bll_Orders_Info.GetList("ordersid=" & _Id & " order by id desc")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            sb.Append("<tr id=""tr_pro_" & ds.Tables(0).Rows(i)("id") & """>")
            sb.Append("  <td>" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("proname"))) & "</td>")
            sb.Append("  <td>" & Server.HtmlEncode(Convert.ToString(ds.Tables(0).Rows(i)("prono"))) & "</td>")
            sb.Append("  <td>" & ds.Tables(0).Rows(i)("nums") & "</td>")
            sb.Append("  <td>" & ds.Tables(0).Rows(i)("price") & "</td>")
            sb.Append("</tr>")
        Next
        Lit_Pro_Info.Text = sb.ToString
    End Sub

    ''' <summary>
    ''' Returns an empty string, because nothing is appended to the builder.
    ''' </summary>
    Function JSload() As String
        Dim hstr As New System.Text.StringBuilder
        Return hstr.ToString
    End Function

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Bll_Orders.Exists(_Id) Then
            ' Reloading from the store means only the fields assigned below change; every other
            ' column keeps its stored value.
            Model_Orders = Bll_Orders.GetModel(_Id)

            Model_Orders.isPay = Dro_IsPay.SelectedValue
            Model_Orders.issend = Dro_IsSend.SelectedValue

            Model_Orders.Actualprice = Txt_Actualprice.Text

            ' Pay 1 restamps PayTime with the current time on every save where it stays selected;
            ' pay 0 resets it to a time-only midnight value; pay 2 stamps receivedtime and leaves
            ' PayTime alone.
            Select Case Dro_IsPay.SelectedValue
                Case 0
                    Model_Orders.PayTime = CDate("00:00:00")
                Case 1
                    Model_Orders.PayTime = Now
                Case 2
                    Model_Orders.receivedtime = Now
            End Select

            ' Send 0 changes no time, send 1 stamps sendtime, and send 2 stamps Arrivaltime; as
            ' with payment, a time is restamped on each save.
            Select Case Dro_IsSend.SelectedValue
                Case 0
                Case 1
                    Model_Orders.sendtime = Now
                Case 2
                    Model_Orders.Arrivaltime = Now
            End Select

            Model_Orders.name = Txt_name.Text
            Model_Orders.tel = Txt_tel.Text
            Model_Orders.address = Txt_address.Text
            Model_Orders.zip = Txt_zip.Text

            Bll_Orders.Update(Model_Orders)

        End If
        ' Runs whether or not the order existed; Response.End stops the normal page rendering
        ' after the script is written.
        Response.Write("<script>alert('处理成功！');location.href='Get_Orders_New.aspx?sty=" & _Sty & "'</script>")
        Response.End()
    End Sub
End Class
