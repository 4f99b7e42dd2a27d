Imports System.Text
Imports MelriTec.Common.AccessDb
Imports MelriTec.IDAL
''' <summary>
''' Builds SQL text for View_Product and runs it through DbHelperSQL, one statement per method.
''' Unlike the users class, id is written explicitly, and there is no paged list.
''' </summary>
Public Class View_Product
    Implements IView_Product
#Region "  Method "
    ''' <summary>
    ''' 是否存在该记录
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IView_Product.Exists
        Dim strSql As New StringBuilder()
        strSql.Append("select count(1) from View_Product")
        ' With an integer id the filter is a bare number, for example "where id=42 ".
        ' DbHelperSQL.Exists turns the count(1) result into the Boolean.
        strSql.Append(" where id=" & id & " ")
        Return DbHelperSQL.Exists(strSql.ToString())
    End Function


    ''' <summary>
    ''' 增加一条数据
    ''' </summary>
    Public Sub Add(ByVal model As MelriTec.Model.View_Product) Implements MelriTec.IDAL.IView_Product.Add
        Dim strSql As New StringBuilder()
        strSql.Append("insert into View_Product(")
        ' id is part of the column list, so the caller supplies the key through model.id. The
        ' values below follow this order positionally.
        strSql.Append("id,Field1,Field1_value,Field2,Field2_value,Field3,Field3_value,Content,ProNo,hits,buys,sty,htmlurl,url,display,cid,proid,sort,name,price,zprice,brand")
        strSql.Append(")")
        strSql.Append(" values (")
        ' id and the other numeric properties are appended unquoted, so hits 10 becomes " 10,".
        strSql.Append(" " & model.id & ",")
        ' Each text property passes through EscapeQuotes before quoting. Field1 to Field3 and
        ' their _value partners are written as separate columns in pairs.
        strSql.Append("'" & EscapeQuotes(model.Field1) & "',")
        strSql.Append("'" & EscapeQuotes(model.Field1_value) & "',")
        strSql.Append("'" & EscapeQuotes(model.Field2) & "',")
        strSql.Append("'" & EscapeQuotes(model.Field2_value) & "',")
        strSql.Append("'" & EscapeQuotes(model.Field3) & "',")
        strSql.Append("'" & EscapeQuotes(model.Field3_value) & "',")
        strSql.Append("'" & EscapeQuotes(model.Content) & "',")
        strSql.Append("'" & EscapeQuotes(model.ProNo) & "',")
        strSql.Append(" " & model.hits & ",")
        strSql.Append(" " & model.buys & ",")
        strSql.Append(" " & model.sty & ",")
        strSql.Append("'" & EscapeQuotes(model.htmlurl) & "',")
        strSql.Append("'" & EscapeQuotes(model.url) & "',")
        strSql.Append(" " & model.display & ",")
        strSql.Append(" " & model.cid & ",")
        strSql.Append(" " & model.proid & ",")
        strSql.Append(" " & model.sort & ",")
        strSql.Append("'" & EscapeQuotes(model.name) & "',")
        ' price and zprice are appended as bare numbers with no quotes.
        strSql.Append(" " & model.price & ",")
        strSql.Append(" " & model.zprice & ",")
        ' brand is the final value, so it has no trailing comma before the closing parenthesis.
        strSql.Append("'" & EscapeQuotes(model.brand) & "'")
        strSql.Append(")")
        DbHelperSQL.ExecuteSql(strSql.ToString())

    End Sub

    ''' <summary>
    ''' 更新一条数据
    ''' </summary>
    Public Sub Update(ByVal model As MelriTec.Model.View_Product) Implements MelriTec.IDAL.IView_Product.Update
        Dim strSql As New StringBuilder()
        strSql.Append("update View_Product set ")
        ' id is set to model.id and the row is also selected by model.id, so the stored id value
        ' stays the same.
        strSql.Append("id=" & model.id & ",")
        strSql.Append("Field1='" & EscapeQuotes(model.Field1) & "',")
        strSql.Append("Field1_value='" & EscapeQuotes(model.Field1_value) & "',")
        strSql.Append("Field2='" & EscapeQuotes(model.Field2) & "',")
        strSql.Append("Field2_value='" & EscapeQuotes(model.Field2_value) & "',")
        strSql.Append("Field3='" & EscapeQuotes(model.Field3) & "',")
        strSql.Append("Field3_value='" & EscapeQuotes(model.Field3_value) & "',")
        strSql.Append("Content='" & EscapeQuotes(model.Content) & "',")
        strSql.Append("ProNo='" & EscapeQuotes(model.ProNo) & "',")
        strSql.Append("hits=" & model.hits & ",")
        strSql.Append("buys=" & model.buys & ",")
        strSql.Append("sty=" & model.sty & ",")
        strSql.Append("htmlurl='" & EscapeQuotes(model.htmlurl) & "',")
        strSql.Append("url='" & EscapeQuotes(model.url) & "',")
        strSql.Append("display=" & model.display & ",")
        strSql.Append("cid=" & model.cid & ",")
        strSql.Append("proid=" & model.proid & ",")
        strSql.Append("sort=" & model.sort & ",")
        strSql.Append("name='" & EscapeQuotes(model.name) & "',")
        strSql.Append("price=" & model.price & ",")
        strSql.Append("zprice=" & model.zprice & ",")
        strSql.Append("brand='" & EscapeQuotes(model.brand) & "'")
        ' The row is matched on model.id. When no row matches, nothing is updated.
        strSql.Append(" where id=" & model.id & " ")
        DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 删除一条数据
    ''' </summary>
    Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IView_Product.Delete
        Dim strSql As New StringBuilder()
        ' Deletes by integer id without checking first. A missing id deletes nothing.
        strSql.Append("delete from View_Product ")
        strSql.Append(" where id=" & id & " ")
        DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 得到一个对象实体
    ''' </summary>
    Public Function GetModel(ByVal id As Integer) As MelriTec.Model.View_Product Implements MelriTec.IDAL.IView_Product.GetModel
        Dim strSql As New StringBuilder()
        strSql.Append("select ")
        strSql.Append(" id,Field1,Field1_value,Field2,Field2_value,Field3,Field3_value,Content,ProNo,hits,buys,sty,htmlurl,url,display,cid,proid,sort,name,price,zprice,brand ")
        strSql.Append(" from View_Product ")
        strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.View_Product()
        Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())
        ' Reads only the first row of the first table, and returns Nothing when the query finds no
        ' row.
        If ds.Tables(0).Rows.Count > 0 Then


            ' The "" guard covers null columns, whose ToString is "". When the guard skips, the
            ' property keeps the default from New View_Product().
            If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
                model.id = Integer.Parse(ds.Tables(0).Rows(0)("id").ToString())
            End If
            ' Text columns are copied directly, so nulls arrive as "".
            model.Field1 = ds.Tables(0).Rows(0)("Field1").ToString()
            model.Field1_value = ds.Tables(0).Rows(0)("Field1_value").ToString()
            model.Field2 = ds.Tables(0).Rows(0)("Field2").ToString()
            model.Field2_value = ds.Tables(0).Rows(0)("Field2_value").ToString()
            model.Field3 = ds.Tables(0).Rows(0)("Field3").ToString()
            model.Field3_value = ds.Tables(0).Rows(0)("Field3_value").ToString()
            model.Content = ds.Tables(0).Rows(0)("Content").ToString()
            model.ProNo = ds.Tables(0).Rows(0)("ProNo").ToString()
            If ds.Tables(0).Rows(0)("hits").ToString() <> "" Then
                model.hits = Integer.Parse(ds.Tables(0).Rows(0)("hits").ToString())
            End If
            If ds.Tables(0).Rows(0)("buys").ToString() <> "" Then
                model.buys = Integer.Parse(ds.Tables(0).Rows(0)("buys").ToString())
            End If
            If ds.Tables(0).Rows(0)("sty").ToString() <> "" Then
                model.sty = Integer.Parse(ds.Tables(0).Rows(0)("sty").ToString())
            End If
            model.htmlurl = ds.Tables(0).Rows(0)("htmlurl").ToString()
            model.url = ds.Tables(0).Rows(0)("url").ToString()
            If ds.Tables(0).Rows(0)("display").ToString() <> "" Then
                model.display = Integer.Parse(ds.Tables(0).Rows(0)("display").ToString())
            End If
            If ds.Tables(0).Rows(0)("cid").ToString() <> "" Then
                model.cid = Integer.Parse(ds.Tables(0).Rows(0)("cid").ToString())
            End If
            If ds.Tables(0).Rows(0)("proid").ToString() <> "" Then
                model.proid = Integer.Parse(ds.Tables(0).Rows(0)("proid").ToString())
            End If
            If ds.Tables(0).Rows(0)("sort").ToString() <> "" Then
                model.sort = Integer.Parse(ds.Tables(0).Rows(0)("sort").ToString())
            End If
            model.name = ds.Tables(0).Rows(0)("name").ToString()
            ' price is read with Integer.Parse, the same as the other numeric columns.
            If ds.Tables(0).Rows(0)("price").ToString() <> "" Then
                model.price = Integer.Parse(ds.Tables(0).Rows(0)("price").ToString())
            End If
            If ds.Tables(0).Rows(0)("zprice").ToString() <> "" Then
                model.zprice = Integer.Parse(ds.Tables(0).Rows(0)("zprice").ToString())
            End If
            ' brand is the last column read before the filled model is returned.
            model.brand = ds.Tables(0).Rows(0)("brand").ToString()
            Return model


        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' 获得数据列表
    ''' </summary>
    Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IView_Product.GetList
        Dim strSql As New StringBuilder()
        strSql.Append("select id,Field1,Field1_value,Field2,Field2_value,Field3,Field3_value,Content,ProNo,hits,buys,sty,htmlurl,url,display,cid,proid,sort,name,price,zprice,brand ")
        strSql.Append(" FROM View_Product ")
        ' strWhere is inserted verbatim as the condition. A blank value lists every row, and Trim
        ' requires strWhere to be non-Nothing.
        If strWhere.Trim() <> "" Then
            strSql.Append(" where " + strWhere)
        End If
        Return DbHelperSQL.Query(strSql.ToString())
    End Function

    ''' <summary>
    ''' Same rule as in the users class: each ' becomes '' and Nothing becomes "". For example,
    ''' Tom's becomes Tom''s.
    ''' </summary>
    Private Shared Function EscapeQuotes(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function

#End Region
End Class
