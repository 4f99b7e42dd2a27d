Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Text
Imports System.Data
Imports System.Collections.Generic
Imports MelriTec.Common

Partial Class Aspx_1_User_Orders_New
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Page_Load, main and Button1_Click each fetch the order again by _Id rather than sharing one
    ''' loaded model.
    ''' </summary>
    Dim Bll_Orders As New MelriTec.BLL.MelriTec_Orders
    Dim Model_Orders As New MelriTec.Model.MelriTec_Orders
    Dim Bll_Users As New MelriTec.BLL.MelriTec_users
    Dim Model_Users As New MelriTec.Model.MelriTec_users
    Dim Bll_Product As New MelriTec.BLL.MelriTec_Product
    Dim Model_Product As New MelriTec.Model.MelriTec_Product

    ''' <summary>
    ''' Bll_Orders_Info lists the line items whose ordersid equals this order's id.
    ''' </summary>
    Dim Bll_Orders_Info As New MelriTec.BLL.MelriTec_Ordersinfo


    Dim Config As New Config
    Public ImgPath As String = Config.ImgPath()
    Public ShopPath As String = Config.ShopPath.ToString
    Dim Currency As String = Config.Currency()

    Dim _Id As Integer = 0
    Dim _Sty As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim PubLib As New PubLib
        ' Both values are read on every request, postbacks included, so Button1_Click sees the
        ' same id and can send the user back to the list given by Sty.
        _Id = GSRequest.GetInt("id", 0)
        _Sty = GSRequest.GetInt("Sty", 0)
        ' The owner of the order passes; for another user's order, or for an id with no order,
        ' IsAdmin is called, and for a missing order Exit Sub also skips main.
        If Bll_Orders.Exists(_Id) Then
            Model_Orders = Bll_Orders.GetModel(_Id)
            If Model_Orders.uid <> Config.Uid Then '不是自己的订单
                PubLib.IsAdmin()
            End If
        Else
            PubLib.IsAdmin()
            Exit Sub
        End If

        ' The form is filled only on the first request, so the posted dropdown and text values
        ' survive into Button1_Click.
        If Not IsPostBack Then

            main()

        End If
    End Sub
    'END LOAD

    '加载数据
    Private Sub main()
        If Bll_Orders.Exists(_Id) Then
            Model_Orders = Bll_Orders.GetModel(_Id)
            Lit_Orders.Text = Model_Orders.orders
            If Bll_Users.Exists(Model_Orders.uid) Then
                Model_Users = Bll_Users.GetModel(Model_Orders.uid)
                Lit_User.Text = Model_Users.userName & "(" & Model_Users.nickname & ")"
            Else
                Lit_User.Text = "此用户已不存在"
            End If
            Lit_Cu.Text = Currency
            Lit_Sumprice.Text = Currency & " " & Model_Orders.sumprice
            Txt_Actualprice.Text = Model_Orders.Actualprice
            ' The owner sees the actual price read-only, which matches Button1_Click writing it
            ' only when the order's uid differs from the current user.
            Txt_Actualprice.ReadOnly = (Model_Orders.uid = Config.Uid)
            Lit_Dateandtime.Text = Model_Orders.dateandtime


            Lit_Pay.Text = Model_Orders.pay
            '是否已付款
            Select Case Model_Orders.isPay
                Case 0  '未付款
                    Dro_IsPay.Items.FindByValue(0).Selected = True
                    Dro_IsPay.Items.Remove(Dro_IsPay.Items(2))
                Case 1  '已付款
                    Dro_IsSend.Enabled = False
                    Dro_IsPay.Items.FindByValue(1).Selected = True
                    Dro_IsPay.Items.Remove(Dro_IsPay.Items(2))
                Case 2  '已完成
                    Dro_IsSend.Enabled = False
                    Dro_IsPay.Items.FindByValue(2).Selected = True
            End Select

            '是否已发货
            Select Case Model_Orders.issend
                Case 0  '未发货
                    Dro_IsSend.Enabled = False
                    Dro_IsSend.Items.FindByValue(0).Selected = True
                Case 1  '已发货
                    Dro_IsSend.Items.FindByValue(1).Selected = True
                    Dro_IsSend.Items.Remove(Dro_IsSend.Items(0))
                Case 2  '已到货
                    Dro_IsSend.Enabled = False
                    Dro_IsSend.Items.FindByValue(2).Selected = True
            End Select


            Lit_Paytime.Text = Model_Orders.PayTime
            Lit_Sendtime.Text = Model_Orders.sendtime
            Lit_Receivedtime.Text = Model_Orders.receivedtime
            Lit_Arrivaltime.Text = Model_Orders.Arrivaltime

            Lit_Message.Text = Model_Orders.Message

            Txt_name.Text = Model_Orders.name
            Txt_tel.Text = Model_Orders.tel
            Txt_address.Text = Model_Orders.address
            Txt_zip.Text = Model_Orders.zip


        End If

        '订单产品的信息
        Dim i As Integer = 0
        Dim sb As New StringBuilder

        ' The order by clause rides inside the where string, so line items are listed newest id
        ' first.
        Dim ds As DataSet = Bll_Orders_Info.GetList("ordersid=" & _Id & " order by id desc")
        For i = 0 To ds.Tables(0).Rows.Count - 1
            sb.Append("<tr id=""tr_pro_" & ds.Tables(0).Rows(i)("id") & """>")
            sb.Append("  <td>" & ds.Tables(0).Rows(i)("proname") & "</td>")
            sb.Append("  <td>" & ds.Tables(0).Rows(i)("prono") & "</td>")
            sb.Append("  <td>" & ds.Tables(0).Rows(i)("nums") & "</td>")
            sb.Append("  <td>" & ds.Tables(0).Rows(i)("price") & "</td>")
            sb.Append("</tr>")
        Next
        Lit_Pro_Info.Text = sb.ToString()

    End Sub
    'END MAIN

    Public Function JSload() As String
        Dim sb As New System.Text.StringBuilder
        Return sb.ToString()
    End Function

    '提交
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' When the order no longer exists nothing is updated, but the success alert and redirect
        ' below still run.
        If Bll_Orders.Exists(_Id) Then
            Model_Orders = Bll_Orders.GetModel(_Id)
            Model_Orders.isPay = Dro_IsPay.SelectedValue
            Model_Orders.issend = Dro_IsSend.SelectedValue

            ' 实际价格只由管理员改，用户自己的订单保留原价
            If Model_Orders.uid <> Config.Uid Then Model_Orders.Actualprice = Txt_Actualprice.Text

            ' Each submission stamps the time again: 1 sets PayTime to Now, 2 sets receivedtime
            ' and leaves PayTime as it was, and 0 writes the "00:00:00" value into PayTime.
            Select Case Dro_IsPay.SelectedValue  '更新时间
                Case 0  '未付款
                    Model_Orders.PayTime = "00:00:00"
                Case 1  '已付款
                    Model_Orders.PayTime = Now
                Case 2  '已完成
                    Model_Orders.receivedtime = Now
            End Select

            ' The send state follows the same pattern, with 1 stamping sendtime and 2 stamping
            ' Arrivaltime.
            Select Case Dro_IsSend.SelectedValue  '更新时间
                Case 0  '未发货
                    Model_Orders.sendtime = "00:00:00"
                Case 1  '已发货
                    Model_Orders.sendtime = Now
                Case 2  '已到货
                    Model_Orders.Arrivaltime = Now
            End Select

            Model_Orders.name = Txt_name.Text
            Model_Orders.tel = Txt_tel.Text
            Model_Orders.address = Txt_address.Text
            Model_Orders.zip = Txt_zip.Text
            Bll_Orders.Update(Model_Orders)
        End If
        ' sty is passed back so the user returns to the same filtered orders list.
        Response.Write("<script>alert('处理成功！');location.href='User_Orders.aspx?sty=" & _Sty & "'</script>")
        Response.End()
    End Sub
    'END SUB
End Class
