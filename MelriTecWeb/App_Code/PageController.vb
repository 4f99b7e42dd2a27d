Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web.HttpContext
' +--------------------------------------
' |
' |    PageClass
' |
' +--------------------------------------
Public Class PageController 
	#Region "php class property"
    ' +--------------------------------------
    ' |
    ' |    设置属性
    ' |
    ' +--------------------------------------
    Private ds As DataSet
    ''' <summary>
    ''' Settings arrive through write-only properties and are read when PageBindRep, num or pagenum
    ''' runs, so they have to be set first. tblname and tlfname have no default, and tbl.ToString()
    ''' in PageBindRep throws while tbl is Nothing.
    ''' </summary>
    Private tbl As String
    Public WriteOnly Property tblname As String
        Set(value As String)
            tbl = value
        End Set
    End Property

    Private tlf As String
    Public WriteOnly Property tlfname As String
        Set(value As String)
            tlf = value
        End Set
    End Property
    Private Fields As String = "*"
    Public WriteOnly Property Field As String
        Set(value As String)
            Fields = value
        End Set
    End Property
    Private where_sql As String = ""
    Public WriteOnly Property wheresql As String
        Set(value As String)
            ' The setter trims the value, so wheresql cannot be set to Nothing.
            where_sql = value.Trim()
        End Set
    End Property

    Private pagesizes As Integer
    Public Property pagesize() As Integer
        Get
            Return pagesizes
        End Get
        Set(value As Integer)
            pagesizes = value
        End Set
    End Property
    Private sortby As Integer = 0
    Public WriteOnly Property sort As Integer
        Set(value As Integer)
            sortby = value
        End Set
    End Property
    Private isCounts As Integer = 0
    Public WriteOnly Property isCount As Integer
        Set(value As Integer)
            isCounts = value
        End Set
    End Property
    Private order_strs As String = ""
    Public WriteOnly Property order_str As String
        Set(value As String)
            order_strs = value
        End Set
    End Property
    Private pages As Integer
    Public WriteOnly Property pagenow As Integer
        Set(value As Integer)
            pages = value
        End Set
    End Property
	#End Region

    ' +--------------------------------------
    ' |
    ' |   功能方法   
    ' |
    ' +--------------------------------------
    '说明：数据绑定分页记录
    'InBox:需要绑定的控件
    '
    Private obj As New BLL.PageController
    Sub New()
    End Sub
    Public Sub PageBindRep(ByVal InBox As Object)
        If tbl.ToString() = "" Or tlf.ToString() = "" Then
        End If
        ' Defaults are written back into the fields: a pagesize of 0 becomes 10 and a pagenow of 0
        ' becomes 1, so pagenum later divides by 10 as well.
        If pagesizes = 0 Then
            pagesizes = 10
        End If
        If pages = 0 Then
            pages = 1
        End If
        ' InBox is an Object, so DataSource and DataBind are resolved late, and any control with
        ' those members is accepted.
        InBox.DataSource = obj.GetRecordByPage(tbl, Fields, tlf, pagesizes, pages, order_strs, where_sql)
        InBox.DataBind()
    End Sub
    Public ReadOnly Property num As Integer
        Get
            Dim rowscounts As Integer
            Try
                ' A filter of a single character or less counts as none. The count comes from
                ' GetRowsNum, which loads every matching row.
                If (Len(where_sql) > 1) Then
                    rowscounts = obj.GetRowsNum("select * from " & tbl & " where " & Replace(where_sql, "''", "'"))
                Else
                    rowscounts = obj.GetRowsNum("select * from " + tbl + " ")
                End If
            Catch ex As Exception
                rowscounts = 0
            End Try
            Return rowscounts
        End Get
    End Property
    Public ReadOnly Property pagenum As Integer
        Get
            Dim pagecounts As Integer
            Try
                ' Rounds up: 25 rows at pagesize 10 gives 24 \ 10 + 1 = 3, and 0 rows gives -1 \
                ' 10 + 1 = 1 because \ truncates toward zero. With pagesizes still 0 the division
                ' throws and the Catch returns 0.
                pagecounts = (num - 1) \ pagesizes + 1
            Catch ex As Exception
                pagecounts = 0
            End Try
            Return pagecounts
        End Get
    End Property
End Class
