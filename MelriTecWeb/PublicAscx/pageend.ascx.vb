' Renders a pager from values the host sets through write-only properties before this control's
' Load. Load builds the first, previous, next and last links, then a numbered run of up to ten
' pages in the current block. Every href comes from PageHref, which appends pagenow to the base
' page and query string.
Partial Class PublicAscx_pageend
    Inherits System.Web.UI.UserControl
    Public wheresql As String
    Public homepages As String
    Dim page_now As Integer
    Dim page_num As Integer
    Dim syss As Integer = 1
    Dim _num As Integer = 0
    Public _Class As String = ""
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            pageload()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub pageload()
        sys3()
    End Sub
    Public Sub sys3()
        Panel3.Visible = True
        ' First and previous are links only past page 1, and next and last only before page_num,
        ' so with a single page all four render as plain text.
        If page_now > 1 Then
            Lit_pagefirst.Text = "<a href=""" + PageHref(1) + """>|<</a>  "
        Else
            Lit_pagefirst.Text = "|<  "
        End If
        If page_now > 1 Then
            Lit_pageback.Text = "<a href=""" + PageHref(page_now - 1) + """><<</a>  "
        Else
            Lit_pageback.Text = "<<  "
        End If
        If page_now < page_num Then
            Lit_pagenext.Text = "<a href=""" + PageHref(page_now + 1) + """>>></a>  "
        Else
            Lit_pagenext.Text = ">>  "
        End If
        If page_now < page_num Then
            Lit_pageend.Text = "<a href=""" + PageHref(page_num) + """>>|</a>"
        Else
            Lit_pageend.Text = ">|"
        End If
        pages3()
    End Sub
    Public Sub pages3()
        Dim strs As String = ""
        Dim block As Integer
        ' Pages are grouped in tens: page 23 gives (22\10)+1 = 3, covering pages 21 to 30.
        block = (page_now - 1) \ 10 + 1
        If block > 1 Then
            ' From block 3, the « link goes to (3-2)*10+1 = page 11, the start of the previous
            ' block.
            strs += "<a href='" + PageHref((block - 2) * 10 + 1) + "'>«</a>  "
        End If
        Dim i As Integer = 0
        For i = (block - 1) * 10 + 1 To block * 10
            ' Stops at page_num, so the last block may list fewer than ten numbers.
            If page_num < i Then
                Exit For
            End If
            If page_now = i Then
                strs += "  <a href=""" + PageHref(i) + """><font color=""#000000"">" + i.ToString() + ".</font></a> "
            Else
                strs += "  <a href=""" + PageHref(i) + """ >" + i.ToString() + ".</a> "
            End If
        Next
        ' With 25 pages the last block is (24\10)+1 = 3, so block 2 shows » linking to page 21.
        If block < (page_num - 1) \ 10 + 1 Then
            strs += "  <a href='" + PageHref(block * 10 + 1) + "' class=""f_000"">&raquo;</a>  "
        End If
        page3.Text = strs
    End Sub
    Private Function PageHref(ByVal n As Integer) As String
        ' With homepage list.aspx, wherestr id=5 and page 3, this gives list.aspx?id=5&pagenow=3,
        ' HTML-encoded for use inside an href attribute.
        Return System.Web.HttpUtility.HtmlEncode(homepages + "?" + wheresql + "&pagenow=" + n.ToString())
    End Function
    Public WriteOnly Property num() As Integer
        Set(ByVal value As Integer)
            _num = value
        End Set
    End Property
    Public WriteOnly Property pagenow() As Integer
        Set(ByVal value As Integer)
            page_now = value
        End Set
    End Property
    Public WriteOnly Property pagenum() As Integer
        Set(ByVal value As Integer)
            page_num = value
        End Set
    End Property
    Public WriteOnly Property wherestr() As String
        Set(ByVal value As String)
            wheresql = value.Trim()
        End Set
    End Property
    Public WriteOnly Property homepage() As String
        Set(ByVal value As String)
            homepages = value.Trim()
        End Set
    End Property
    Public WriteOnly Property sys() As Integer
        Set(ByVal value As Integer)
            syss = value
        End Set
    End Property
    Public WriteOnly Property CssClass() As String
        Set(ByVal value As String)
            Panel3.CssClass = value.Trim()
        End Set
    End Property
End Class
