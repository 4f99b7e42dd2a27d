Imports System
Imports System.Text
Imports MelriTec.Common
''' <summary>
''' Reads and writes the MelriTec_Product table (twenty data columns plus id) through
''' AccessDb.DbHelperSQL; every method builds one SQL string and keeps no state.
''' </summary>
Public Class MelriTec_Product
    Implements MelriTec.IDAL.IMelriTec_Product
#Region "  成员方法"
    ''' <summary>
    ''' 是否存在该记录
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Product.Exists
        Dim strSql As New StringBuilder()
        strSql.Append("select count(1) from MelriTec_Product")
        strSql.Append(" where id=" & id & " ")
        ' Exists(8) sends "select count(1) from MelriTec_Product where id=8 " and returns the
        ' Boolean from DbHelperSQL.Exists as is.
        Return AccessDb.DbHelperSQL.Exists(strSql.ToString())
    End Function

    ''' <summary>
    ''' 增加一条数据
    ''' </summary>
    Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Product) Implements MelriTec.IDAL.IMelriTec_Product.Add
        Dim strSql As New StringBuilder()
        strSql.Append("insert into MelriTec_Product(")
        ' The twenty columns here and the twenty values below must stay in the same order; adding
        ' or moving one means changing both lists at the same place. id is not listed, so model.id
        ' is never inserted.
        strSql.Append("Field2_value,Field3,Field3_value,Content,ProNo,hits,buys,sort,htmlurl,Sty,Cid,name,price,zprice,Field1,Field1_value,Field2,Url,Display,Brand")
        strSql.Append(")")
        strSql.Append(" values (")
        ' Each text value passes through VB's Replace, which doubles single quotes, and then goes
        ' between quotes, so a name of Kid's Cup becomes 'Kid''s Cup'. A Nothing value ends up as
        ' '' since & treats Nothing as empty.
        strSql.Append("'" & Replace(model.Field2_value, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Field3, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Field3_value, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Content, "'", "''") & "',")
        strSql.Append("'" & Replace(model.ProNo, "'", "''") & "',")
        ' hits, buys, sort, price, zprice and Display are written as bare numbers with no quotes.
        strSql.Append("" & model.hits & ",")
        strSql.Append("" & model.buys & ",")
        strSql.Append("" & model.sort & ",")
        strSql.Append("'" & Replace(model.htmlurl, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Sty, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Cid, "'", "''") & "',")
        strSql.Append("'" & Replace(model.name, "'", "''") & "',")
        strSql.Append("" & model.price & ",")
        strSql.Append("" & model.zprice & ",")
        strSql.Append("'" & Replace(model.Field1, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Field1_value, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Field2, "'", "''") & "',")
        strSql.Append("'" & Replace(model.Url, "'", "''") & "',")
        strSql.Append("" & model.Display & ",")
        strSql.Append("'" & Replace(model.Brand, "'", "''") & "'")
        strSql.Append(")")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 更新一条数据
    ''' </summary>
    Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Product) Implements MelriTec.IDAL.IMelriTec_Product.Update
        Dim strSql As New StringBuilder()
        strSql.Append("update MelriTec_Product set ")
        ' Every column except id is rewritten from the model, so properties the caller left unset
        ' overwrite the stored values with the model's defaults.
        strSql.Append("Field2_value='" & Replace(model.Field2_value, "'", "''") & "',")
        strSql.Append("Field3='" & Replace(model.Field3, "'", "''") & "',")
        strSql.Append("Field3_value='" & Replace(model.Field3_value, "'", "''") & "',")
        strSql.Append("Content='" & Replace(model.Content, "'", "''") & "',")
        strSql.Append("ProNo='" & Replace(model.ProNo, "'", "''") & "',")
        strSql.Append("hits=" & model.hits & ",")
        strSql.Append("buys=" & model.buys & ",")
        strSql.Append("sort=" & model.sort & ",")
        strSql.Append("htmlurl='" & Replace(model.htmlurl, "'", "''") & "',")
        strSql.Append("Sty='" & Replace(model.Sty, "'", "''") & "',")
        strSql.Append("Cid='" & Replace(model.Cid, "'", "''") & "',")
        strSql.Append("name='" & Replace(model.name, "'", "''") & "',")
        strSql.Append("price=" & model.price & ",")
        strSql.Append("zprice=" & model.zprice & ",")
        strSql.Append("Field1='" & Replace(model.Field1, "'", "''") & "',")
        strSql.Append("Field1_value='" & Replace(model.Field1_value, "'", "''") & "',")
        strSql.Append("Field2='" & Replace(model.Field2, "'", "''") & "',")
        strSql.Append("Url='" & Replace(model.Url, "'", "''") & "',")
        strSql.Append("Display=" & model.Display & ",")
        strSql.Append("Brand='" & Replace(model.Brand, "'", "''") & "'")
        ' model.id picks the row; id 15 ends the statement with " where id=15 ".
        strSql.Append(" where id=" & model.id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 删除一条数据
    ''' </summary>
    Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Product.Delete
        Dim strSql As New StringBuilder()
        strSql.Append("delete from MelriTec_Product ")
        strSql.Append(" where id=" & id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 得到一个对象实体
    ''' </summary>
    Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Product Implements MelriTec.IDAL.IMelriTec_Product.GetModel
        Dim strSql As New StringBuilder()
        strSql.Append("select ")
        strSql.Append(" id,Field2_value,Field3,Field3_value,Content,ProNo,hits,buys,sort,htmlurl,Sty,Cid,name,price,zprice,Field1,Field1_value,Field2,Url,Display,Brand ")
        strSql.Append(" from MelriTec_Product ")
        strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Product()
        Dim ds As DataSet = AccessDb.DbHelperSQL.Query(strSql.ToString())
        ' Only row 0 is mapped; an id with no row gives Nothing rather than an empty model.
        If ds.Tables(0).Rows.Count > 0 Then
            If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
                model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
            End If
            ' Text columns are copied straight from ToString, so a NULL column becomes an empty
            ' string, not Nothing.
            model.Field2_value = ds.Tables(0).Rows(0)("Field2_value").ToString()
            model.Field3 = ds.Tables(0).Rows(0)("Field3").ToString()
            model.Field3_value = ds.Tables(0).Rows(0)("Field3_value").ToString()
            model.Content = ds.Tables(0).Rows(0)("Content").ToString()
            model.ProNo = ds.Tables(0).Rows(0)("ProNo").ToString()
            ' Numeric columns are parsed only when their text is non-empty; a NULL reads as
            ' DBNull, whose ToString is empty, so the property keeps its default.
            If ds.Tables(0).Rows(0)("hits").ToString() <> "" Then
                model.hits = Int32.Parse(ds.Tables(0).Rows(0)("hits").ToString())
            End If
            If ds.Tables(0).Rows(0)("buys").ToString() <> "" Then
                model.buys = Int32.Parse(ds.Tables(0).Rows(0)("buys").ToString())
            End If
            If ds.Tables(0).Rows(0)("sort").ToString() <> "" Then
                model.sort = Int32.Parse(ds.Tables(0).Rows(0)("sort").ToString())
            End If
            model.htmlurl = ds.Tables(0).Rows(0)("htmlurl").ToString()
            model.Sty = ds.Tables(0).Rows(0)("Sty").ToString()
            model.Cid = ds.Tables(0).Rows(0)("Cid").ToString()
            model.name = ds.Tables(0).Rows(0)("name").ToString()
            If ds.Tables(0).Rows(0)("price").ToString() <> "" Then
                ' price and zprice are parsed with Int32.Parse, so only whole-number text
                ' converts; text such as 12.5 makes Int32.Parse throw a FormatException.
                model.price = Int32.Parse(ds.Tables(0).Rows(0)("price").ToString())
            End If
            If ds.Tables(0).Rows(0)("zprice").ToString() <> "" Then
                model.zprice = Int32.Parse(ds.Tables(0).Rows(0)("zprice").ToString())
            End If
            model.Field1 = ds.Tables(0).Rows(0)("Field1").ToString()
            model.Field1_value = ds.Tables(0).Rows(0)("Field1_value").ToString()
            model.Field2 = ds.Tables(0).Rows(0)("Field2").ToString()
            model.Url = ds.Tables(0).Rows(0)("Url").ToString()
            If ds.Tables(0).Rows(0)("Display").ToString() <> "" Then
                model.Display = Int32.Parse(ds.Tables(0).Rows(0)("Display").ToString())
            End If
            model.Brand = ds.Tables(0).Rows(0)("Brand").ToString()
            Return model
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 获得数据列表
    ''' </summary>
    Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Product.GetList
        Dim strSql As New StringBuilder()
        strSql.Append("select id,Field2_value,Field3,Field3_value,Content,ProNo,hits,buys,sort,htmlurl,Sty,Cid,name,price,zprice,Field1,Field1_value,Field2,Url,Display,Brand ")
        strSql.Append(" FROM MelriTec_Product ")
        ' strWhere goes after WHERE as given and must not be Nothing, since Trim runs on it; a
        ' blank strWhere returns every product. For example, "Display=1" returns all rows with
        ' Display 1 as an unmapped DataSet.
        If strWhere.Trim() <> "" Then
            strSql.Append(" where " & strWhere)
        End If
        Return AccessDb.DbHelperSQL.Query(strSql.ToString())
    End Function

    ''' <summary>
    ''' 分页获取数据列表
    ''' </summary>
    Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Product.GetList
        ' Paging goes to GetRecordByPage with this table, "id" as the order field and all columns;
        ' PageSize, PageIndex, strOrder and strWhere pass through unchanged.
        Dim tableName As String = "MelriTec_Product"
        Dim fieldOrder As String = "id"
        Dim strGetFields As String = "* "
        Return AccessDb.DbHelperSQL.GetRecordByPage(tableName, fieldOrder, strGetFields, PageSize, PageIndex, strOrder, strWhere)
    End Function

#End Region

End Class
