Imports System
Imports System.Text
Imports MelriTec.Common
''' <summary>
''' Reads and writes MelriTec_Sort through AccessDb.DbHelperSQL. Its four data columns (cid, proid,
''' sort and sty) are all written unquoted and read back as Int32, and no state is kept between
''' calls.
''' </summary>
Public Class MelriTec_Sort
    Implements MelriTec.IDAL.IMelriTec_Sort
#Region "  成员方法"
    ''' <summary>
    ''' 是否存在该记录
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Sort.Exists
        Dim strSql As New StringBuilder()
        strSql.Append("select count(1) from MelriTec_Sort")
        strSql.Append(" where id=" & id & " ")
        ' Exists(4) sends "select count(1) from MelriTec_Sort where id=4 " and returns the Boolean
        ' from DbHelperSQL.Exists as is.
        Return AccessDb.DbHelperSQL.Exists(strSql.ToString())
    End Function

    ''' <summary>
    ''' 增加一条数据
    ''' </summary>
    Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Sort) Implements MelriTec.IDAL.IMelriTec_Sort.Add
        Dim strSql As New StringBuilder()
        strSql.Append("insert into MelriTec_Sort(")
        strSql.Append("cid,proid,sort,sty")
        strSql.Append(")")
        strSql.Append(" values (")
        ' All values go in unquoted, in the same order as the column list: cid 2, proid 9, sort 1
        ' and sty 0 give "values (2,9,1,0)". id is not inserted.
        strSql.Append("" & model.cid & ",")
        strSql.Append("" & model.proid & ",")
        strSql.Append("" & model.sort & ",")
        strSql.Append("" & model.sty & "")
        strSql.Append(")")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 更新一条数据
    ''' </summary>
    Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Sort) Implements MelriTec.IDAL.IMelriTec_Sort.Update
        Dim strSql As New StringBuilder()
        strSql.Append("update MelriTec_Sort set ")
        strSql.Append("cid=" & model.cid & ",")
        strSql.Append("proid=" & model.proid & ",")
        strSql.Append("sort=" & model.sort & ",")
        strSql.Append("sty=" & model.sty & "")
        ' All four columns are rewritten from the model, and model.id picks the row.
        strSql.Append(" where id=" & model.id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 删除一条数据
    ''' </summary>
    Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Sort.Delete
        Dim strSql As New StringBuilder()
        strSql.Append("delete from MelriTec_Sort ")
        strSql.Append(" where id=" & id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub
    Public Sub Delete(ByVal str As String) Implements MelriTec.IDAL.IMelriTec_Sort.Delete
        ' A blank or all-space condition sends nothing, so this overload never runs a delete
        ' without a WHERE clause; str must not be Nothing, since Trim runs on it.
        If str.Trim() = "" Then

        Else
            Dim strSql As New StringBuilder()
            strSql.Append("delete from MelriTec_Sort ")
            ' str is placed after WHERE as given and may match many rows: "proid=9" deletes every
            ' row with proid 9.
            strSql.Append(" where " & str & " ")
            AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
        End If
    End Sub

    ''' <summary>
    ''' 得到一个对象实体
    ''' </summary>
    Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Sort Implements MelriTec.IDAL.IMelriTec_Sort.GetModel
        Dim strSql As New StringBuilder()
        strSql.Append("select ")
        strSql.Append(" id,cid,proid,sort,sty ")
        strSql.Append(" from MelriTec_Sort ")
        strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Sort()
        Dim ds As DataSet = AccessDb.DbHelperSQL.Query(strSql.ToString())
        ' Only row 0 is mapped; no row gives Nothing. A NULL column reads as an empty string and
        ' leaves its property at the default, while non-numeric text makes Int32.Parse throw.
        If ds.Tables(0).Rows.Count > 0 Then
            If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
                model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
            End If
            If ds.Tables(0).Rows(0)("cid").ToString() <> "" Then
                model.cid = Int32.Parse(ds.Tables(0).Rows(0)("cid").ToString())
            End If
            If ds.Tables(0).Rows(0)("proid").ToString() <> "" Then
                model.proid = Int32.Parse(ds.Tables(0).Rows(0)("proid").ToString())
            End If
            If ds.Tables(0).Rows(0)("sort").ToString() <> "" Then
                model.sort = Int32.Parse(ds.Tables(0).Rows(0)("sort").ToString())
            End If
            If ds.Tables(0).Rows(0)("sty").ToString() <> "" Then
                model.sty = Int32.Parse(ds.Tables(0).Rows(0)("sty").ToString())
            End If
            Return model
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 获得数据列表
    ''' </summary>
    Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Sort.GetList
        Dim strSql As New StringBuilder()
        strSql.Append("select id,cid,proid,sort,sty ")
        strSql.Append(" FROM MelriTec_Sort ")
        ' strWhere goes after WHERE as given and must not be Nothing; when it is blank, every row
        ' is returned as an unmapped DataSet.
        If strWhere.Trim() <> "" Then
            strSql.Append(" where " & strWhere)
        End If
        Return AccessDb.DbHelperSQL.Query(strSql.ToString())
    End Function

    ''' <summary>
    ''' 分页获取数据列表
    ''' </summary>
    Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Sort.GetList
        ' Paging goes to GetRecordByPage with "id" as the order field and all columns; the
        ' caller's arguments pass through unchanged.
        Dim tableName As String = "MelriTec_Sort"
        Dim fieldOrder As String = "id"
        Dim strGetFields As String = "* "
        Return AccessDb.DbHelperSQL.GetRecordByPage(tableName, fieldOrder, strGetFields, PageSize, PageIndex, strOrder, strWhere)
    End Function

#End Region

End Class
