Imports MelriTec.IDAL
Imports MelriTec.Common.AccessDb
''' <summary>
''' Thin wrapper over DbHelperSQL.Query that binds query results to a control, counts a query's
''' rows, and builds TOP / NOT IN page queries.
''' </summary>
Public Class PageController
    Implements IPageController
    ''' <summary>
    ''' 把数据表信息绑定到Repeater控件上
    ''' </summary>
    ''' <param name="sqlwhere">查询数据表的SELECT语句,做参数传递</param>
    ''' <param name="myDBRep">Repeater控件对象,做参数传递</param>
    ''' <remarks></remarks>
    Public Sub BindDBRep(ByVal sqlwhere As String, ByVal myDBRep As Object) Implements MelriTec.IDAL.IPageController.BindDBRep
        ' myDBRep is an Object, so DataSource and DataBind are bound late at run time; a control
        ' lacking them fails there.
        Dim ds As DataSet = DbHelperSQL.Query(sqlwhere)
        myDBRep.DataSource = ds
        myDBRep.DataBind()
    End Sub
    '''   <summary>
    ''' 查询出记录的总条数
    '''   </summary>
    '''   <returns></returns>
    Public Function GetRowsNum(ByVal sql As String) As Integer Implements MelriTec.IDAL.IPageController.GetRowsNum
        ' Counts by loading the whole result set; a blank sql, or any exception while querying,
        ' gives 0.
        Dim sl As Integer
        Try
            If sql.Trim <> "" Then
                Dim dsl As DataSet = DbHelperSQL.Query(sql)
                sl = dsl.Tables(0).Rows.Count
            Else
                sl = 0
            End If
        Catch ex As Exception
            sl = 0
        End Try
        Return sl
    End Function
    Public Function GetRecordByPage(ByVal TableName As String, ByVal mainfldName As String, ByVal fldName As String, ByVal pageSize As Integer, ByVal currentPage As Integer, ByVal strOrder As String, ByVal strWhere As String) As System.Data.DataSet Implements MelriTec.IDAL.IPageController.GetRecordByPage
        Dim sql As String
        Dim CountNum As Integer = 0
        ' The " order by " prefix is added once here, and the same clause is reused in the inner
        ' and outer query so both rank rows identically.
        If strOrder <> "" Then
            ''保证strOrder语句在每一种情况下都被包含在Sql语句中
            strOrder = " order by " & strOrder
        End If
        If currentPage > 1 Then
            ' Pages after the first skip rows with NOT IN: page 3 at pageSize 10 gives CountNum
            ' 20, so the outer query takes the top 10 rows whose fldName value is not among the
            ' first 20. mainfldName is the select list. A currentPage of 1 or below takes the
            ' plain TOP branch.
            CountNum = (currentPage - 1) * pageSize
            If strWhere <> "" Then
                sql = "select top " & pageSize & " " & mainfldName & " from [" & TableName & "] where [" & fldName & "] not in (select top " & CountNum.ToString() + " [" + fldName + "] from [" + TableName + "] where " + strWhere + " " + strOrder + " ) and " + strWhere + " " + strOrder
            Else
                sql = "select top " + CStr(pageSize) + " " + mainfldName + " from [" + TableName + "] where [" + fldName + "] not in (select top " + CountNum.ToString() + " [" + fldName + "] from [" + TableName + "] " + strOrder + " ) " + strOrder
            End If
        Else
            If strWhere <> "" Then
                sql = "select top " + CStr(pageSize) + " " + mainfldName + " from [" + TableName + "] where " + strWhere + " " + strOrder
            Else
                sql = "select top " + CStr(pageSize) + " " + mainfldName + " from [" + TableName + "] " + strOrder
            End If
        End If
        Return DbHelperSQL.Query(sql)
    End Function
End Class
