' Renders the site footer: it reads the configuration record for the footer text and ICP line,
' then lists every row of the other-pages table, ordered by its sort column, as one row of links
' separated by pipes. The Sty value chooses which of two placeholders is shown and which page the
' links point to. Page_Load reads Sty only once, so it must be set before Load runs.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MelriTec.BLL
Imports System.Text

Partial Class PublicAscx_Footer
    Inherits System.Web.UI.UserControl
    Dim Bll_Config As New MelriTec.BLL.MelriTec_Config
    Dim Model_Config As New MelriTec.Model.MelriTec_Config
    Private Bll_Other As New MelriTec.BLL.MelriTec_Other
    Private Model_Other As New MelriTec.Model.MelriTec_Other
    Dim config As New Config
    Public ShopPath As String = config.ShopPath
    Public ImgPath As String = config.ImgPath
    ''' <summary>
    ''' Defaults to 1. Values other than 0 or 1 match no Case, so neither placeholder is made
    ''' visible or filled.
    ''' </summary>
    Private _Sty As Integer = 1

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim OKStr As New System.Text.StringBuilder
        Dim i As Integer
        Model_Config = Bll_Config.GetModel()
        Select Case _Sty
            Case 1
                PlaceHolder1.Visible = True
                Lab_Fooder.Text = Model_Config.fooder
                Lab_icp.Text = Model_Config.icp

                Dim Dt_Other As DataSet
                Dt_Other = Bll_Other.GetList(" 1=1 order by sort")
                For i = 0 To Dt_Other.Tables(0).Rows.Count - 1
                    OKStr.Append(" <a href=""Get_Other.aspx?id=" & Dt_Other.Tables(0).Rows(i)("id") & """>" & Dt_Other.Tables(0).Rows(i)("title") & "</a> |")
                Next
                ' Each link ends in " |", so dropping the final character removes the last
                ' separator. For example, rows A and B give " <a>A</a> | <a>B</a> ". With no rows
                ' the builder stays empty, this test fails, and the literal keeps its markup
                ' value.
                If Right(OKStr.ToString(), 1) = "|" Then
                    Lit_Other.Text = Left(OKStr.ToString(), OKStr.ToString().Length - 1)
                End If


            Case 0
                PlaceHolder2.Visible = True
                Lab_Fooder0.Text = Model_Config.fooder
                Lab_icp0.Text = Model_Config.icp

                Dim Dt_Other0 As DataSet
                Dt_Other0 = Bll_Other.GetList(" 1=1 order by sort")
                For i = 0 To Dt_Other0.Tables(0).Rows.Count - 1
                    OKStr.Append(" <a href=""Other.aspx?id=" & Dt_Other0.Tables(0).Rows(i)("id") & """>" & Dt_Other0.Tables(0).Rows(i)("title") & "</a> |")
                Next
                If Right(OKStr.ToString(), 1) = "|" Then
                    Lit_Other0.Text = Left(OKStr.ToString(), OKStr.ToString().Length - 1)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Read by Page_Load to pick the layout: 1 shows the Get_Other.aspx links and 0 shows the
    ''' Other.aspx links.
    ''' </summary>
    Public Property Sty() As Integer
        Get
            Return _Sty
        End Get
        Set(ByVal value As Integer)
            _Sty = value
        End Set
    End Property


End Class
