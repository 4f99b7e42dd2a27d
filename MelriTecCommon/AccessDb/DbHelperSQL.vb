Imports System.Configuration
Imports System.Data
Imports System.Data.Common

Namespace AccessDb

	''' <summary>
	''' 数据访问基础类。连接串与提供程序取自 web.config 的 connectionStrings("ConnectionString")，
	''' 经 DbProviderFactories 使用，在 Windows 上即为 System.Data.OleDb 与 Jet。
	''' </summary>
	Public NotInheritable Class DbHelperSQL

		''' <summary>
		''' Read once on first use of the class; without a "ConnectionString" entry this is Nothing
		''' and the next initializer throws.
		''' </summary>
		Private Shared ReadOnly Setting As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("ConnectionString")
		Private Shared ReadOnly Factory As DbProviderFactory = DbProviderFactories.GetFactory(Setting.ProviderName)

		''' <summary>
		''' Returns a command on a new, already open connection; each caller puts both the command
		''' and cmd.Connection in one Using so they are disposed together.
		''' </summary>
		Private Shared Function CreateCommand(ByVal strSql As String) As DbCommand
			Dim conn As DbConnection = Factory.CreateConnection()
			conn.ConnectionString = Setting.ConnectionString
			Dim cmd As DbCommand = conn.CreateCommand()
			cmd.CommandText = strSql
			conn.Open()
			Return cmd
		End Function

		''' <summary>
		''' 计数大于 0 时为 True
		''' </summary>
		Public Shared Function Exists(ByVal strSql As String) As Boolean
			Using cmd As DbCommand = CreateCommand(strSql), conn As DbConnection = cmd.Connection
				Dim obj As Object = cmd.ExecuteScalar()
				' Nothing or DBNull count as no rows; otherwise the scalar is converted with CInt,
				' so a count of 3 gives True and 0 gives False.
				Return Not (obj Is Nothing OrElse IsDBNull(obj)) AndAlso CInt(obj) > 0
			End Using
		End Function

		''' <summary>
		''' 执行 SQL 语句，返回影响的记录数
		''' </summary>
		Public Shared Function ExecuteSql(ByVal strSql As String) As Integer
			Using cmd As DbCommand = CreateCommand(strSql), conn As DbConnection = cmd.Connection
				Return cmd.ExecuteNonQuery()
			End Using
		End Function

		''' <summary>
		''' 执行查询语句，返回 DataSet（总有 Tables(0)）
		''' </summary>
		Public Shared Function Query(ByVal strSql As String) As DataSet
			Using cmd As DbCommand = CreateCommand(strSql), conn As DbConnection = cmd.Connection
				Dim ds As New DataSet()
				Dim da As DbDataAdapter = Factory.CreateDataAdapter()
				da.SelectCommand = cmd
				da.Fill(ds, "ds")
				' A statement with no result set leaves ds without tables, so an empty one is
				' added before returning.
				If ds.Tables.Count = 0 Then ds.Tables.Add("ds")
				Return ds
			End Using
		End Function

		''' <summary>
		''' 分页获取数据：keyField 为主键，fieldList 为字段列表，strOrder 不含 order by，strWhere 不含 where
		''' </summary>
		Public Shared Function GetRecordByPage(ByVal tableName As String, ByVal keyField As String, ByVal fieldList As String, ByVal pageSize As Integer, ByVal pageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet
			If strOrder.Trim() = "" Then strOrder = keyField
			Dim strSql As String
			If pageIndex <= 1 Then
				strSql = "select top " & pageSize & " " & fieldList & " from [" & tableName & "]"
				If strWhere.Trim() <> "" Then strSql &= " where " & strWhere
			Else
				' Skips earlier pages by key: with pageSize 10 and pageIndex 3 the subquery takes
				' the first 20 keys in strOrder order and the outer top 10 returns rows 21 to 30.
				strSql = "select top " & pageSize & " " & fieldList & " from [" & tableName & "] where [" & keyField & "] not in (select top " & (pageIndex - 1) * pageSize & " [" & keyField & "] from [" & tableName & "]"
				If strWhere.Trim() <> "" Then strSql &= " where " & strWhere
				strSql &= " order by " & strOrder & ")"
				' strWhere filters both the subquery and the outer rows, so the skipped and
				' returned rows come from the same set.
				If strWhere.Trim() <> "" Then strSql &= " and " & strWhere
			End If
			Return Query(strSql & " order by " & strOrder)
		End Function

	End Class

End Namespace
