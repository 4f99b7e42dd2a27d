Imports System
Imports System.Text
Imports MelriTec.Common
''' <summary>
''' Data access for the MelriTec_Style table: each method builds its SQL text in a StringBuilder and
''' hands it to AccessDb.DbHelperSQL, which runs it. Add, Update, GetModel and GetList name the same
''' 24 style columns, and GetModel and GetList add id. A new column therefore has to be added in all
''' four places and in the matching model fields.
''' </summary>
Public Class MelriTec_Style
    Implements MelriTec.IDAL.IMelriTec_Style
#Region "  成员方法"
    ''' <summary>
    ''' 是否存在该记录
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Style.Exists
        ' The id is an Integer, so it is concatenated as plain digits with no quotes; whatever
        ' DbHelperSQL.Exists makes of the count(1) result is returned unchanged.
        Dim strSql As New StringBuilder()
        strSql.Append("select count(1) from MelriTec_Style")
        strSql.Append(" where id=" & id & " ")
        Return AccessDb.DbHelperSQL.Exists(strSql.ToString())
    End Function

    ''' <summary>
    ''' 增加一条数据
    ''' </summary>
    Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Style) Implements MelriTec.IDAL.IMelriTec_Style.Add
        ' The column list and the values below must stay in the same order, 24 of each; id is not
        ' listed, so the database assigns it.
        Dim strSql As New StringBuilder()
        strSql.Append("insert into MelriTec_Style(")
        strSql.Append("bg_color,bg_img,title_color,font_color,font_size,border_color,dateandtime,css,csscharacter,csscommon,templates,cssform,csslayout,csstable,Logo,Banner,Notice,Tips,Title_brannd,Title_Notice,Title_Tips,nickname,DisBrand,Imgurl")
        strSql.Append(")")
        strSql.Append(" values (")
        ' Text values are wrapped in single quotes with any quote inside doubled, so a value
        ' O'Neil is written as 'O''Neil' and stays one SQL string literal.
        strSql.Append("'" & Replace(model.bg_color, "'", "''") & "',")
        strSql.Append("'" & Replace(model.bg_img, "'", "''") & "',")
        strSql.Append("'" & Replace(model.title_color, "'", "''") & "',")
        strSql.Append("'" & Replace(model.font_color, "'", "''") & "',")
        strSql.Append("'" & Replace(model.font_size, "'", "''") & "',")
        strSql.Append("'" & Replace(model.border_color, "'", "''") & "',")
        ' dateandtime gets no quote doubling; it is concatenated in its default string form, and
        ' GetModel later reads that text back with DateTime.Parse.
        strSql.Append("'" & model.dateandtime & "',")
        strSql.Append("'" & Replace(model.css, "'", "''") & "',")
        strSql.Append("'" & Replace(model.csscharacter, "'", "''") & "',")
        strSql.Append("'" & Replace(model.csscommon, "'", "''") & "',")
        strSql.Append("'" & Replace(model.templates, "'", "''") & "',")
        strSql.Append("'" & Replace(model.cssform, "'", "''") & "',")
        strSql.Append("'" & Replace(model.csslayout, "'", "''") & "',")
        strSql.Append("'" & Replace(model.csstable, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Logo, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Banner, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Notice, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Tips, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Title_brannd, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Title_Notice, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Title_Tips, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Nickname, "'", "''") & "',")
        ' DisBrand goes in unquoted as a number, matching GetModel, which parses it with
        ' Int32.Parse.
        strSql.Append("" & model.DisBrand & ",")
        strSql.Append("'" & Replace(model.Imgurl, "'", "''") & "'")
        strSql.Append(")")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 更新一条数据
    ''' </summary>
    Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Style) Implements MelriTec.IDAL.IMelriTec_Style.Update
        ' Rewrites every style column of the row whose id equals model.id; when no row has that id
        ' the statement matches nothing and no row is added.
        Dim strSql As New StringBuilder()
        strSql.Append("update MelriTec_Style set ")
        strSql.Append("bg_color='" & Replace(model.bg_color, "'", "''") & "',")
        strSql.Append("bg_img='" & Replace(model.bg_img, "'", "''") & "',")
        strSql.Append("title_color='" & Replace(model.title_color, "'", "''") & "',")
        strSql.Append("font_color='" & Replace(model.font_color, "'", "''") & "',")
        strSql.Append("font_size='" & Replace(model.font_size, "'", "''") & "',")
        strSql.Append("border_color='" & Replace(model.border_color, "'", "''") & "',")
        strSql.Append("dateandtime='" & model.dateandtime & "',")
        strSql.Append("templates='" & Replace(model.templates, "'", "''") & "',")
        ' The six css fields use the String.Replace instance method, so none of them may be
        ' Nothing: a Nothing value throws NullReferenceException before any SQL runs.
        strSql.Append("css='" & model.css.Replace("'", "''") & "',")
        strSql.Append("csscharacter='" & model.csscharacter.Replace("'", "''") & "',")
        strSql.Append("csscommon='" & model.csscommon.Replace("'", "''") & "',")
        strSql.Append("cssform='" & model.cssform.Replace("'", "''") & "',")
        strSql.Append("csslayout='" & model.csslayout.Replace("'", "''") & "',")
        strSql.Append("csstable='" & model.csstable.Replace("'", "''") & "',")
        strSql.Append("Logo='" & Replace(model.Logo, "'", "''") & "',")
        strSql.Append("Banner='" & Replace(model.Banner, "'", "''") & "',")
        strSql.Append("Notice='" & Replace(model.Notice, "'", "''") & "',")
        strSql.Append("Tips='" & Replace(model.Tips, "'", "''") & "',")
        strSql.Append("Title_brannd='" & Replace(model.Title_brannd, "'", "''") & "',")
        strSql.Append("Title_Notice='" & Replace(model.Title_Notice, "'", "''") & "',")
        strSql.Append("Title_Tips='" & Replace(model.Title_Tips, "'", "''") & "',")
        strSql.Append("Nickname='" & Replace(model.Nickname, "'", "''") & "',")
        strSql.Append("DisBrand=" & model.DisBrand & ",")
        strSql.Append("Imgurl='" & Replace(model.Imgurl, "'", "''") & "'")
        ' The where clause follows Imgurl, the last assignment, which carries no trailing comma.
        strSql.Append(" where id=" & model.id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 删除一条数据
    ''' </summary>
    Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Style.Delete
        Dim strSql As New StringBuilder()
        ' Removes only the row with this id; an id with no row deletes nothing.
        strSql.Append("delete from MelriTec_Style ")
        strSql.Append(" where id=" & id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 得到一个对象实体
    ''' </summary>
    Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Style Implements MelriTec.IDAL.IMelriTec_Style.GetModel
        ' Reads one row by id into a new model, or returns Nothing when the query finds no row, so
        ' callers must test the result for Nothing before using it.
        Dim strSql As New StringBuilder()
        strSql.Append("select ")
        strSql.Append(" id,bg_color,bg_img,title_color,font_color,font_size,border_color,dateandtime,css,csscharacter,csscommon,templates,cssform,csslayout,csstable,Logo,Banner,Notice,Tips,Title_brannd,Title_Notice,Title_Tips,Nickname,DisBrand,Imgurl ")
        strSql.Append(" from MelriTec_Style ")
        strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Style()
        Dim ds As DataSet = AccessDb.DbHelperSQL.Query(strSql.ToString())
        If ds.Tables(0).Rows.Count > 0 Then
            ' id, dateandtime and DisBrand are parsed only when their text is non-empty, because a
            ' DBNull column turns into "" through ToString; in that case the model keeps its
            ' default for that field. Text columns simply take "".
            If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
                model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
            End If
            model.bg_color = ds.Tables(0).Rows(0)("bg_color").ToString()
            model.bg_img = ds.Tables(0).Rows(0)("bg_img").ToString()
            model.title_color = ds.Tables(0).Rows(0)("title_color").ToString()
            model.font_color = ds.Tables(0).Rows(0)("font_color").ToString()
            model.font_size = ds.Tables(0).Rows(0)("font_size").ToString()
            model.border_color = ds.Tables(0).Rows(0)("border_color").ToString()
            If ds.Tables(0).Rows(0)("dateandtime").ToString() <> "" Then
                ' DateTime.Parse throws on text it cannot read as a date, so a malformed
                ' dateandtime value fails the whole GetModel call.
                model.dateandtime = DateTime.Parse(ds.Tables(0).Rows(0)("dateandtime").ToString())
            End If
            model.css = ds.Tables(0).Rows(0)("css").ToString()
            model.csscharacter = ds.Tables(0).Rows(0)("csscharacter").ToString()
            model.csscommon = ds.Tables(0).Rows(0)("csscommon").ToString()
            model.templates = ds.Tables(0).Rows(0)("templates").ToString()
            model.cssform = ds.Tables(0).Rows(0)("cssform").ToString()
            model.csslayout = ds.Tables(0).Rows(0)("csslayout").ToString()
            model.csstable = ds.Tables(0).Rows(0)("csstable").ToString()
            model.Logo = ds.Tables(0).Rows(0)("Logo").ToString()
            model.Banner = ds.Tables(0).Rows(0)("Banner").ToString()
            model.Notice = ds.Tables(0).Rows(0)("Notice").ToString()
            model.Tips = ds.Tables(0).Rows(0)("Tips").ToString()
            model.Title_brannd = ds.Tables(0).Rows(0)("Title_brannd").ToString()
            model.Title_Notice = ds.Tables(0).Rows(0)("Title_Notice").ToString()
            model.Title_Tips = ds.Tables(0).Rows(0)("Title_Tips").ToString()
            model.Nickname = ds.Tables(0).Rows(0)("Nickname").ToString()
            If ds.Tables(0).Rows(0)("DisBrand").ToString() <> "" Then
                model.DisBrand = Int32.Parse(ds.Tables(0).Rows(0)("DisBrand").ToString())
            End If
            model.Imgurl = ds.Tables(0).Rows(0)("Imgurl").ToString()
            ' Only row 0 is copied; any further rows are ignored.
            Return model
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 获得数据列表
    ''' </summary>
    Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Style.GetList
        ' strWhere is appended verbatim after " where ", so it may also end with an order by
        ' clause. A blank strWhere returns all rows, while Nothing makes the Trim call throw.
        Dim strSql As New StringBuilder()
        strSql.Append("select id,bg_color,bg_img,title_color,font_color,font_size,border_color,dateandtime,css,csscharacter,csscommon,templates,cssform,csslayout,csstable,Logo,Banner,Notice,Tips,Title_brannd,Title_Notice,Title_Tips,Nickname,DisBrand,Imgurl ")
        strSql.Append(" FROM MelriTec_Style ")
        If strWhere.Trim() <> "" Then
            strSql.Append(" where " & strWhere)
        End If
        Return AccessDb.DbHelperSQL.Query(strSql.ToString())
    End Function

    ''' <summary>
    ''' 分页获取数据列表
    ''' </summary>
    Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Style.GetList
        ' Paging is handed to DbHelperSQL.GetRecordByPage with this table, "id" and "* " in its
        ' first three slots; PageSize, PageIndex, strOrder and strWhere pass through unchanged.
        Dim tableName As String = "MelriTec_Style"
        Dim fieldOrder As String = "id"
        Dim strGetFields As String = "* "
        Return AccessDb.DbHelperSQL.GetRecordByPage(tableName, fieldOrder, strGetFields, PageSize, PageIndex, strOrder, strWhere)
    End Function

#End Region

End Class
