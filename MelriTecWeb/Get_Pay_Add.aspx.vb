' Shows a form for one MelriTec_Pay record picked by the id query value and saves it back.
' Page_Load reads the id, and on the first request only, main copies the record's pay and sort
' into the two text boxes when the record exists. Button1_Click later updates that record from the
' boxes, or adds a new one when none exists. It then writes an alert script that returns to
' Get_Pay.aspx and ends the response.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MelriTec.BLL
Imports MelriTec.Common
Imports MelriTec.Model

Partial Class Aspx_1_Get_Pay_Add
    Inherits System.Web.UI.Page
    '实例化类
    Dim Bll_Pay As New BLL.MelriTec_Pay
    Dim Model_Pay As New Model.MelriTec_Pay
    Dim config As New Config

    Public ImgPath As String = config.ImgPath
    Public ShopPath As String = config.ShopPath
    ''' <summary>
    ''' A missing id reads as 0.
    ''' </summary>
    Dim _id As Integer = 0
    '变量
#Region "Page_Load"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim M_Lib As New PubLib
        M_Lib.IsAdmin()
        '检查是否登陆
        _id = MelriTec.Common.GSRequest.GetInt("id", 0)
        If Not IsPostBack Then
            main()

        End If
    End Sub
#End Region

#Region "main"
    Private Sub main()
        If Bll_Pay.Exists(_id) Then
            Model_Pay = Bll_Pay.GetModel(_id)
            Txt_Pay.Text = Model_Pay.pay
            Txt_Sort.Text = Model_Pay.sort
        End If
    End Sub
#End Region

#Region "JS"
    Function JSload() As String
        Dim strTemp As New StringBuilder

        Return strTemp.ToString
    End Function
#End Region

#Region "Button1_Click"

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stops when any validator on the page has failed.
        If Not IsValid Then Exit Sub
        ' _id is read from the query string again on postback, so this updates the same record
        ' that main loaded.
        If Bll_Pay.Exists(_id) Then
            Model_Pay = Bll_Pay.GetModel(_id)
            Model_Pay.pay = Txt_Pay.Text
            Model_Pay.sort = Txt_Sort.Text
            Bll_Pay.Update(Model_Pay)
            Response.Write("<script>alert('修改成功！');location.href='Get_Pay.aspx';</script>")
            Response.End()
        Else
            Model_Pay.pay = Txt_Pay.Text
            Model_Pay.sort = Txt_Sort.Text
            Bll_Pay.Add(Model_Pay)
            Response.Write("<script>alert('添加成功！');location.href='Get_Pay.aspx';</script>")
            Response.End()
        End If
    End Sub
#End Region
End Class
