Imports System
Imports System.Text
Imports MelriTec.Common
''' <summary>
''' Reads and writes the MelriTec_Pay table (its id key plus the pay and sort columns) through
''' AccessDb.DbHelperSQL; no state is kept between calls.
''' </summary>
Public Class MelriTec_Pay
    Implements MelriTec.IDAL.IMelriTec_Pay
#Region "  成员方法"
    ''' <summary>
    ''' 是否存在该记录
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Pay.Exists
        Dim strSql As New StringBuilder()
        strSql.Append("select count(1) from MelriTec_Pay")
        ' Exists(2) sends "select count(1) from MelriTec_Pay where id=2 " and returns the Boolean
        ' from DbHelperSQL.Exists as is.
        strSql.Append(" where id=" & id & " ")
        Return AccessDb.DbHelperSQL.Exists(strSql.ToString())
    End Function

    ''' <summary>
    ''' 增加一条数据
    ''' </summary>
    Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Pay) Implements MelriTec.IDAL.IMelriTec_Pay.Add
        Dim strSql As New StringBuilder()
        strSql.Append("insert into MelriTec_Pay(")
        strSql.Append("pay,sort")
        strSql.Append(")")
        strSql.Append(" values (")
        ' VB's Replace doubles each single quote, so a pay of Bank's with sort 3 gives values
        ' ('Bank''s',3); a Nothing pay ends up as '' because & treats Nothing as empty. id is not
        ' inserted, so model.id is never written.
        strSql.Append("'" & Replace(model.pay, "'", "''") & "',")
        strSql.Append("" & model.sort & "")
        strSql.Append(")")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 更新一条数据
    ''' </summary>
    Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Pay) Implements MelriTec.IDAL.IMelriTec_Pay.Update
        Dim strSql As New StringBuilder()
        strSql.Append("update MelriTec_Pay set ")
        strSql.Append("pay='" & Replace(model.pay, "'", "''") & "',")
        strSql.Append("sort=" & model.sort & "")
        ' Both pay and sort are rewritten from the model, and model.id selects the row; id 6 ends
        ' the statement with " where id=6 ".
        strSql.Append(" where id=" & model.id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 删除一条数据
    ''' </summary>
    Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Pay.Delete
        Dim strSql As New StringBuilder()
        strSql.Append("delete from MelriTec_Pay ")
        strSql.Append(" where id=" & id & " ")
        AccessDb.DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 得到一个对象实体
    ''' </summary>
    Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Pay Implements MelriTec.IDAL.IMelriTec_Pay.GetModel
        Dim strSql As New StringBuilder()
        strSql.Append("select ")
        strSql.Append(" id,pay,sort ")
        strSql.Append(" from MelriTec_Pay ")
        strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Pay()
        Dim ds As DataSet = AccessDb.DbHelperSQL.Query(strSql.ToString())
        ' Only row 0 is mapped; no matching row gives Nothing. pay is copied as text, so a NULL
        ' becomes an empty string, and a NULL sort reads as empty and leaves sort at its default.
        If ds.Tables(0).Rows.Count > 0 Then
            If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
                model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
            End If
            model.pay = ds.Tables(0).Rows(0)("pay").ToString()
            If ds.Tables(0).Rows(0)("sort").ToString() <> "" Then
                model.sort = Int32.Parse(ds.Tables(0).Rows(0)("sort").ToString())
            End If
            Return model
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 获得数据列表
    ''' </summary>
    Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Pay.GetList
        Dim strSql As New StringBuilder()
        strSql.Append("select id,pay,sort ")
        strSql.Append(" FROM MelriTec_Pay ")
        ' strWhere goes after WHERE as given and must not be Nothing, since Trim runs on it; when
        ' it is blank every row is returned.
        If strWhere.Trim() <> "" Then
            strSql.Append(" where " & strWhere)
        End If
        Return AccessDb.DbHelperSQL.Query(strSql.ToString())
    End Function

    ''' <summary>
    ''' 分页获取数据列表
    ''' </summary>
    Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Pay.GetList
        ' Paging is handed to GetRecordByPage with "id" as the order field and all columns; the
        ' caller's four arguments pass through unchanged.
        Dim tableName As String = "MelriTec_Pay"
        Dim fieldOrder As String = "id"
        Dim strGetFields As String = "* "
        Return AccessDb.DbHelperSQL.GetRecordByPage(tableName, fieldOrder, strGetFields, PageSize, PageIndex, strOrder, strWhere)
    End Function

#End Region

End Class
