' Admin popup page for editing one category, selected by the cid query value. Page_Load calls
' pub.IsAdmin first and reads cid on every request. Only on the first request does it set two
' style attributes from the action value and call main, which fills the title box, column count
' and sort-row count. The markup reads the public fields and can call Option_Tree to build a
' category drop-down.
Imports System.Data
Imports System.Text
Imports MelriTec.Aspx._1.PublicAscx
Imports MelriTec.BLL
Imports MelriTec.Model
Imports MelriTec.Common

Partial Class Aspx_1_Window_Edit_Category_List
    Inherits System.Web.UI.Page
    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Dim Bll_Style As New MelriTec.BLL.MelriTec_Style
    Dim Model_Style As New MelriTec.Model.MelriTec_Style
    Dim Bll_Sort As New MelriTec.BLL.MelriTec_Sort
    Dim Bll_Category As New MelriTec.BLL.MelriTec_Category
    Dim Model_Category As New MelriTec.Model.MelriTec_Category
    Dim config As New Config
    Public ImgPath As String = config.ImgPath()
    Public ShopPath As String = config.ShopPath.ToString
    Public cid As Integer = 0
    Public columnnum As Integer = 0
    Public nums As Integer = 0
    Public _c_style As String = ""
    Public _p_style As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim pub As New PubLib
        pub.IsAdmin()
        ' cid is re-read on postbacks too, so Option_Tree and the public fields see the same id
        ' after a postback.
        cid = GSRequest.GetInt("cid", -1)
        Dim Action As String = GSRequest.GetString("action")

        If Not IsPostBack Then


            ' Any other action value leaves both style strings empty, so neither section is
            ' hidden.
            Select Case Action
                Case "product"
                    ' These strings are whole HTML attributes placed into the markup, so an empty
                    ' string means the element stays visible.
                    _c_style = "style=""display:none;"""
                    _p_style = ""
                Case "category"
                    _p_style = "style=""display:none;"""
                    _c_style = ""

            End Select
            main()
        End If
    End Sub
    Private Sub main()
        Dim Builder As New StringBuilder
        Dim i As Integer = 0
        Dim path As String = ""

        ' For an unknown id the title box just shows the number itself; for example, cid 7 gives
        ' "7", and columnnum and nums stay 0.
        If Bll_Category.Exists(cid) Then
            Model_Category = Bll_Category.GetModel(cid)
            Me.txt_title.Value = Model_Category.Name.ToString
            path = Model_Category.Path.ToString
            Me.columnnum = Model_Category.ColumnNums
            ' nums is the row count of sort records filtered by this category; cid is an Integer,
            ' so the filter text is always numeric.
            Me.nums = Bll_Sort.GetList("cid=" & cid).Tables(0).Rows.Count

        Else
            Me.txt_title.Value = CStr(cid)
        End If


    End Sub
    ''' <summary>
    ''' Returns an empty string for an unknown id, and it overwrites the shared Model_Category field
    ''' as a side effect.
    ''' </summary>
    Private Function Category_Name(ByVal id As Integer) As String
        Dim name As String
        If Bll_Category.Exists(id) Then
            Model_Category = Bll_Category.GetModel(id)
            name = Model_Category.Name.ToString

        Else
            name = ""
        End If
        Return name
    End Function
    ''' <summary>
    ''' Builds option tags for displayed categories in sort order, with a placeholder option of
    ''' value 0 first.
    ''' </summary>
    Public Function Option_Tree(ByVal id As Integer) As String
        Dim i As Integer = 0
        Dim Builder As New StringBuilder
        Dim selected As String = ""

        Builder.Append("<option value='0'>请选择所属类别</option>")

        Dim dtCategory As DataSet = Bll_Category.GetList(" display=1 order by sort")
        For i = 0 To dtCategory.Tables(0).Rows.Count - 1
            ' The row whose id equals the argument is marked selected; passing 0 or an unknown id
            ' selects none, so the browser shows the placeholder.
            If dtCategory.Tables(0).Rows(i).Item("id") = id Then
                selected = "selected"
            End If
            ' Rows with a depth other than 1, 2 or 3 add no option; for example, depth 3 with name
            ' "A" renders as "│    ├A".
            Select Case dtCategory.Tables(0).Rows(i).Item("Depth").ToString

                Case "1"
                    Builder.Append("<option value='" & dtCategory.Tables(0).Rows(i).Item("id") & "' " & selected & ">" & Server.HtmlEncode(dtCategory.Tables(0).Rows(i).Item("name").ToString) & "</option>")

                Case "2"
                    Builder.Append("<option value='" & dtCategory.Tables(0).Rows(i).Item("id") & "' " & selected & ">├" & Server.HtmlEncode(dtCategory.Tables(0).Rows(i).Item("name").ToString) & "</option>")

                Case "3"
                    Builder.Append("<option value='" & dtCategory.Tables(0).Rows(i).Item("id") & "' " & selected & ">│    ├" & Server.HtmlEncode(dtCategory.Tables(0).Rows(i).Item("name").ToString) & "</option>")

            End Select

            ' Reset per row so only the matching option carries the selected attribute.
            selected = ""
        Next

        Return Builder.ToString
    End Function
End Class
