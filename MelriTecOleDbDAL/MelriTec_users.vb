Imports System.Text
Imports MelriTec.Common.AccessDb
Imports MelriTec.IDAL
''' <summary>
''' Builds SQL text for the MelriTec_users table and runs it through DbHelperSQL. Each method builds
''' one statement in a StringBuilder and makes a single helper call, so no state is kept between
''' calls and the methods can be called in any order.
''' </summary>
Public Class MelriTec_users
    Implements IMelriTec_users
#Region "  Method "
    ''' <summary>
    ''' 是否存在该记录
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_users.Exists
        ' Because id is an Integer, the concatenation yields a bare number (id 7 gives "where id=7
        ' "). The count(1) query goes to DbHelperSQL.Exists, which turns it into the Boolean.
        Dim strSql As New StringBuilder()
        strSql.Append("select count(1) from MelriTec_users")
        strSql.Append(" where id=" & id & " ")
        Return DbHelperSQL.Exists(strSql.ToString())
    End Function


    ''' <summary>
    ''' 增加一条数据
    ''' </summary>
    Public Sub Add(ByVal model As MelriTec.Model.MelriTec_users) Implements MelriTec.IDAL.IMelriTec_users.Add
        Dim strSql As New StringBuilder()
        strSql.Append("insert into MelriTec_users(")
        ' The column list leaves out id, so the new row gets its id from the database. The values
        ' appended below are positional, so they must follow this column order one for one; adding
        ' or moving a column means changing both places.
        strSql.Append("lastvisit,ordersnums,credits,email,bday,styleid,isonline,onlineTime,userName,userPwd,nickname,loginNums,sex,adminid,regip,lastip,tel,address,zip")
        strSql.Append(")")
        strSql.Append(" values (")
        ' Date values are wrapped in quotes but do not go through EscapeQuotes. The & operator
        ' turns them into text.
        strSql.Append("'" & model.lastvisit & "',")
        ' Numeric values are appended without quotes, so ordersnums 3 becomes " 3,".
        strSql.Append(" " & model.ordersnums & ",")
        strSql.Append(" " & model.credits & ",")
        ' Text values go through EscapeQuotes, which doubles each apostrophe so the value stays
        ' inside its quoted literal.
        strSql.Append("'" & EscapeQuotes(model.email) & "',")
        strSql.Append("'" & model.bday & "',")
        strSql.Append(" " & model.styleid & ",")
        strSql.Append(" " & model.isonline & ",")
        strSql.Append("'" & model.onlineTime & "',")
        strSql.Append("'" & EscapeQuotes(model.userName) & "',")
        strSql.Append("'" & EscapeQuotes(model.userPwd) & "',")
        strSql.Append("'" & EscapeQuotes(model.nickname) & "',")
        strSql.Append(" " & model.loginNums & ",")
        strSql.Append("'" & EscapeQuotes(model.sex) & "',")
        strSql.Append(" " & model.adminid & ",")
        strSql.Append("'" & EscapeQuotes(model.regip) & "',")
        strSql.Append("'" & EscapeQuotes(model.lastip) & "',")
        strSql.Append("'" & EscapeQuotes(model.tel) & "',")
        strSql.Append("'" & EscapeQuotes(model.address) & "',")
        ' The last value has no trailing comma before the closing parenthesis. A column added
        ' after zip needs a comma added here.
        strSql.Append("'" & EscapeQuotes(model.zip) & "'")
        strSql.Append(")")
        DbHelperSQL.ExecuteSql(strSql.ToString())

    End Sub

    ''' <summary>
    ''' 更新一条数据
    ''' </summary>
    Public Sub Update(ByVal model As MelriTec.Model.MelriTec_users) Implements MelriTec.IDAL.IMelriTec_users.Update
        Dim strSql As New StringBuilder()
        ' Every listed column is rewritten from the model, so a property still at its default
        ' value overwrites what is stored. The id column itself is not set.
        strSql.Append("update MelriTec_users set ")
        strSql.Append("lastvisit='" & model.lastvisit & "',")
        strSql.Append("ordersnums=" & model.ordersnums & ",")
        strSql.Append("credits=" & model.credits & ",")
        strSql.Append("email='" & EscapeQuotes(model.email) & "',")
        strSql.Append("bday='" & model.bday & "',")
        strSql.Append("styleid=" & model.styleid & ",")
        strSql.Append("isonline=" & model.isonline & ",")
        strSql.Append("onlineTime='" & model.onlineTime & "',")
        strSql.Append("userName='" & EscapeQuotes(model.userName) & "',")
        strSql.Append("userPwd='" & EscapeQuotes(model.userPwd) & "',")
        strSql.Append("nickname='" & EscapeQuotes(model.nickname) & "',")
        strSql.Append("loginNums=" & model.loginNums & ",")
        strSql.Append("sex='" & EscapeQuotes(model.sex) & "',")
        strSql.Append("adminid=" & model.adminid & ",")
        strSql.Append("regip='" & EscapeQuotes(model.regip) & "',")
        strSql.Append("lastip='" & EscapeQuotes(model.lastip) & "',")
        strSql.Append("tel='" & EscapeQuotes(model.tel) & "',")
        strSql.Append("address='" & EscapeQuotes(model.address) & "',")
        strSql.Append("zip='" & EscapeQuotes(model.zip) & "'")
        ' The row is chosen by model.id. If no row has that id, the statement changes nothing.
        strSql.Append(" where id=" & model.id & " ")
        DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 删除一条数据
    ''' </summary>
    Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_users.Delete
        Dim strSql As New StringBuilder()
        ' Removes the rows whose id equals the given Integer. No existence check is made first.
        strSql.Append("delete from MelriTec_users ")
        strSql.Append(" where id=" & id & " ")
        DbHelperSQL.ExecuteSql(strSql.ToString())
    End Sub

    ''' <summary>
    ''' 得到一个对象实体
    ''' </summary>
    Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_users Implements MelriTec.IDAL.IMelriTec_users.GetModel

        Dim strSql As New StringBuilder()
        strSql.Append("select ")
        strSql.Append(" id,lastvisit,ordersnums,credits,email,bday,styleid,isonline,onlineTime,userName,userPwd,nickname,loginNums,sex,adminid,regip,lastip,tel,address,zip ")
        strSql.Append(" from MelriTec_users ")
        strSql.Append(" where id=" & id & " ")
        ' The model is created before the query runs, but it is returned only when a row comes
        ' back.
        Dim model As New MelriTec.Model.MelriTec_users()
        Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())
        ' Only the first row of the first table is read. An empty result returns Nothing, so
        ' callers must check for it before using the model.
        If ds.Tables(0).Rows.Count > 0 Then


            ' A null column gives "" through DBNull.ToString, so this guard skips Parse and leaves
            ' the property at the value set by New MelriTec_users(). For example, a null bday
            ' leaves model.bday untouched.
            If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
                model.id = Integer.Parse(ds.Tables(0).Rows(0)("id").ToString())
            End If
            If ds.Tables(0).Rows(0)("lastvisit").ToString() <> "" Then
                model.lastvisit = DateTime.Parse(ds.Tables(0).Rows(0)("lastvisit").ToString())
            End If
            If ds.Tables(0).Rows(0)("ordersnums").ToString() <> "" Then
                model.ordersnums = Integer.Parse(ds.Tables(0).Rows(0)("ordersnums").ToString())
            End If
            If ds.Tables(0).Rows(0)("credits").ToString() <> "" Then
                model.credits = Integer.Parse(ds.Tables(0).Rows(0)("credits").ToString())
            End If
            ' String columns are assigned without a guard, so a null email becomes "".
            model.email = ds.Tables(0).Rows(0)("email").ToString()
            If ds.Tables(0).Rows(0)("bday").ToString() <> "" Then
                model.bday = DateTime.Parse(ds.Tables(0).Rows(0)("bday").ToString())
            End If
            If ds.Tables(0).Rows(0)("styleid").ToString() <> "" Then
                model.styleid = Integer.Parse(ds.Tables(0).Rows(0)("styleid").ToString())
            End If
            If ds.Tables(0).Rows(0)("isonline").ToString() <> "" Then
                model.isonline = Integer.Parse(ds.Tables(0).Rows(0)("isonline").ToString())
            End If
            If ds.Tables(0).Rows(0)("onlineTime").ToString() <> "" Then
                model.onlineTime = DateTime.Parse(ds.Tables(0).Rows(0)("onlineTime").ToString())
            End If
            model.userName = ds.Tables(0).Rows(0)("userName").ToString()
            model.userPwd = ds.Tables(0).Rows(0)("userPwd").ToString()
            model.nickname = ds.Tables(0).Rows(0)("nickname").ToString()
            If ds.Tables(0).Rows(0)("loginNums").ToString() <> "" Then
                model.loginNums = Integer.Parse(ds.Tables(0).Rows(0)("loginNums").ToString())
            End If
            model.sex = ds.Tables(0).Rows(0)("sex").ToString()
            If ds.Tables(0).Rows(0)("adminid").ToString() <> "" Then
                model.adminid = Integer.Parse(ds.Tables(0).Rows(0)("adminid").ToString())
            End If
            model.regip = ds.Tables(0).Rows(0)("regip").ToString()
            model.lastip = ds.Tables(0).Rows(0)("lastip").ToString()
            model.tel = ds.Tables(0).Rows(0)("tel").ToString()
            model.address = ds.Tables(0).Rows(0)("address").ToString()
            model.zip = ds.Tables(0).Rows(0)("zip").ToString()
            Return model


        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' 获得数据列表
    ''' </summary>
    Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_users.GetList
        Dim strSql As New StringBuilder()
        strSql.Append("select id,lastvisit,ordersnums,credits,email,bday,styleid,isonline,onlineTime,userName,userPwd,nickname,loginNums,sex,adminid,regip,lastip,tel,address,zip ")
        strSql.Append(" FROM MelriTec_users ")
        ' strWhere is appended as raw SQL after " where ". An empty or whitespace-only value
        ' returns all rows. Trim is called on it, so Nothing raises a NullReferenceException.
        If strWhere.Trim() <> "" Then
            strSql.Append(" where " + strWhere)
        End If
        Return DbHelperSQL.Query(strSql.ToString())
    End Function

    '''<summary>
    ''' 分页获取数据列表
    ''' </summary>
    Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_users.GetList
        ' Only the table name, the key field "id" and the column text "* " are fixed here.
        ' PageSize, PageIndex, strOrder and strWhere are passed to GetRecordByPage unchanged.
        Dim tblName As String = "MelriTec_users"
        Dim fldName As String = "id"
        Dim TopSql As String = "* "
        Return DbHelperSQL.GetRecordByPage(tblName, fldName, TopSql, PageSize, PageIndex, strOrder, strWhere)
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside a quoted SQL literal, so O'Neil becomes O''Neil.
    ''' Nothing becomes "", so Add and Update store an empty text '' for a missing property.
    ''' </summary>
    Private Shared Function EscapeQuotes(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function
#End Region
End Class
