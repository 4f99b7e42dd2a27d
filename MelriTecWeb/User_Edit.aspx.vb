' Shows and saves the profile of the user whose id config.Uid gives. On the first request the form
' is filled from that stored record. When Button1 posts back, the record is reloaded, overwritten
' with the form values and saved, and an alert script then sends the browser back one page. If no
' record exists for that id, both paths leave everything as it is.
Imports MelriTec.Common
Imports MelriTec.Model
Partial Class Aspx_1_User_Edit
    Inherits System.Web.UI.Page
    '实例化
    Dim Bll_Users As New MelriTec.BLL.MelriTec_users
    Dim Model_Users As New MelriTec.Model.MelriTec_users
    Dim config As New Config
    '路径
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '判断是否登录
        Dim pub As New PubLib
        pub.IsUser()

        ' Fill the form only on the first request, so a postback does not overwrite the user's
        ' edits before Button1_Click reads them.
        If Not IsPostBack Then
            main()
        End If

    End Sub
    Private Sub main()
        If Bll_Users.Exists(config.Uid) Then
            '赋值
            Model_Users = Bll_Users.GetModel(config.Uid)
            Txt_UserName.Text = Model_Users.userName
            Txt_NickName.Text = Model_Users.nickname
            Try
                ' FindByValue returns Nothing when no item matches the stored sex, and the
                ' resulting exception is swallowed, so the dropdown keeps its default choice.
                Dro_Sex.Items.FindByValue(Model_Users.sex.ToString).Selected = True
            Catch ex As Exception
            End Try
            Txt_Email.Text = Model_Users.email
            Txt_Bday.Text = Model_Users.bday
            Txt_Tel.Text = Model_Users.tel
            Txt_Address.Text = Model_Users.address
            Txt_Zip.Text = Model_Users.zip
        End If
    End Sub
    ''' <summary>
    ''' 输出JS 并运行
    ''' </summary>
    Public Function JSload() As String
        Dim sb As New Text.StringBuilder()
        Return sb.ToString

    End Function
    ''' <summary>
    ''' 更改提交
    ''' </summary>
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Bll_Users.Exists(config.Uid) Then
            ' Reloading the record first keeps any fields that are not on the form unchanged when
            ' Update saves it.
            Model_Users = Bll_Users.GetModel(config.Uid)
            Model_Users.userName = Txt_UserName.Text
            Model_Users.nickname = Txt_NickName.Text
            Model_Users.sex = Dro_Sex.SelectedValue
            Model_Users.email = Txt_Email.Text
            Model_Users.tel = Txt_Tel.Text
            Model_Users.address = Txt_Address.Text
            Model_Users.zip = Txt_Zip.Text
            Try
                ' If the text cannot be assigned to bday, the alert is written and Response.End
                ' stops the request, so Update is never reached.
                Model_Users.bday = Txt_Bday.Text
            Catch ex As Exception
                Response.Write("<script>alert('出生日期填写出错!');history.go(-1);</script>")
                Response.End()
            End Try

            Bll_Users.Update(Model_Users)
            Response.Write("<script>alert('更改成功！');history.go(-1);</script>")
            Response.End()

        End If


    End Sub
End Class
