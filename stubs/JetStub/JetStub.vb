' 替身：网站的 Access 数据库所用的 Microsoft Jet OLE DB 引擎，这里无法运行。
' 它是在 web.config 中登记的 ADO.NET 提供程序：把网站发出的 Jet SQL（TOP n、#日期#、按当前区域
' 写的日期、与带引号的字符串相连的 +）改写后，每条语句交给 SQLite（Mono.Data.Sqlite）执行。
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' CreateCommand, CreateParameter and the other factory methods keep the DbProviderFactory base,
''' which returns null. OleDbFactory, by contrast, returns OleDb objects.
''' </summary>
Public NotInheritable Class JetProviderFactory
	Inherits DbProviderFactory

	Public Shared ReadOnly Instance As New JetProviderFactory()

	Public Overrides Function CreateConnection() As DbConnection
		Return New JetConnection()
	End Function

	Public Overrides Function CreateDataAdapter() As DbDataAdapter
		Return New JetDataAdapter()
	End Function
End Class

Public NotInheritable Class JetDataAdapter
	Inherits DbDataAdapter
End Class

Public NotInheritable Class JetConnection
	Inherits DbConnection

	Friend ReadOnly Inner As New SqliteConnection()
	Private _connectionString As String = ""

	' 接受 Jet 的写法 "Provider=...;Data Source=|DataDirectory|文件"，只用其中的数据源
	Public Overrides Property ConnectionString() As String
		Get
			Return _connectionString
		End Get
		Set(ByVal value As String)
			_connectionString = value
			Dim builder As New DbConnectionStringBuilder()
			builder.ConnectionString = value
			Dim dataDir As String = CStr(AppDomain.CurrentDomain.GetData("DataDirectory"))
			If dataDir Is Nothing Then dataDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data")
			Dim file As String = CStr(builder("Data Source")).Replace("|DataDirectory|", dataDir.TrimEnd("/"c, "\"c) & "/")
			Inner.ConnectionString = "Data Source=" & file & ";Version=3;Default Timeout=30;FailIfMissing=True"
		End Set
	End Property

	Public Overrides ReadOnly Property Database() As String
		Get
			Return Inner.Database
		End Get
	End Property

	Public Overrides ReadOnly Property DataSource() As String
		Get
			Return Inner.DataSource
		End Get
	End Property

	Public Overrides ReadOnly Property ServerVersion() As String
		Get
			Return Inner.ServerVersion
		End Get
	End Property

	Public Overrides ReadOnly Property State() As ConnectionState
		Get
			Return Inner.State
		End Get
	End Property

	Public Overrides Sub Open()
		Inner.Open()
	End Sub

	Public Overrides Sub Close()
		Inner.Close()
	End Sub

	Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
		Inner.ChangeDatabase(databaseName)
	End Sub

	Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
		Return Inner.BeginTransaction(isolationLevel)
	End Function

	Protected Overrides Function CreateDbCommand() As DbCommand
		Return New JetCommand() With {.Connection = Me}
	End Function

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then Inner.Dispose()
		MyBase.Dispose(disposing)
	End Sub
End Class

Public NotInheritable Class JetCommand
	Inherits DbCommand

	Private ReadOnly Inner As New SqliteCommand()
	Private _connection As JetConnection
	Private _commandText As String = ""

	Public Overrides Property CommandText() As String
		Get
			Return _commandText
		End Get
		Set(ByVal value As String)
			_commandText = value
			Inner.CommandText = JetSql.Rewrite(value)
		End Set
	End Property

	Public Overrides Property CommandTimeout() As Integer
		Get
			Return Inner.CommandTimeout
		End Get
		Set(ByVal value As Integer)
			Inner.CommandTimeout = value
		End Set
	End Property

	Public Overrides Property CommandType() As CommandType
		Get
			Return Inner.CommandType
		End Get
		Set(ByVal value As CommandType)
			Inner.CommandType = value
		End Set
	End Property

	Public Overrides Property DesignTimeVisible() As Boolean

	Public Overrides Property UpdatedRowSource() As UpdateRowSource
		Get
			Return Inner.UpdatedRowSource
		End Get
		Set(ByVal value As UpdateRowSource)
			Inner.UpdatedRowSource = value
		End Set
	End Property

	Protected Overrides Property DbConnection() As DbConnection
		Get
			Return _connection
		End Get
		Set(ByVal value As DbConnection)
			_connection = DirectCast(value, JetConnection)
			Inner.Connection = If(_connection Is Nothing, Nothing, _connection.Inner)
		End Set
	End Property

	Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
		Get
			Return Inner.Parameters
		End Get
	End Property

	Protected Overrides Property DbTransaction() As DbTransaction
		Get
			Return Inner.Transaction
		End Get
		Set(ByVal value As DbTransaction)
			Inner.Transaction = DirectCast(value, SqliteTransaction)
		End Set
	End Property

	Public Overrides Sub Cancel()
		Inner.Cancel()
	End Sub

	Public Overrides Sub Prepare()
		Inner.Prepare()
	End Sub

	Protected Overrides Function CreateDbParameter() As DbParameter
		Return Inner.CreateParameter()
	End Function

	Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
		Return Inner.ExecuteReader(behavior)
	End Function

	Public Overrides Function ExecuteNonQuery() As Integer
		Return Inner.ExecuteNonQuery()
	End Function

	Public Overrides Function ExecuteScalar() As Object
		Return Inner.ExecuteScalar()
	End Function
End Class

''' <summary>
''' 把网站写的 Jet SQL 改写为 SQLite 的写法
''' </summary>
Public Module JetSql

	Private ReadOnly TokenPattern As New Regex("'(?:[^']|'')*'|#[^#]*#|[A-Za-z_][A-Za-z0-9_]*|\d+|\s+|.", RegexOptions.Singleline)
	Private ReadOnly DatePattern As New Regex("^\d{1,4}[/.-]\d{1,2}[/.-]\d{1,4}( .+)?$")
	Private ReadOnly TimePattern As New Regex("^\d{1,2}:\d{2}(:\d{2})?( ?[AaPp][Mm])?$")

	Public Function Rewrite(ByVal sql As String) As String
		Dim tokens As New List(Of String)
		For Each m As Match In TokenPattern.Matches(sql)
			tokens.Add(m.Value)
		Next
		Dim sb As New StringBuilder()
		Dim limits As New Dictionary(Of Integer, String)
		Dim depth As Integer = 0
		Dim i As Integer = 0
		While i < tokens.Count
			Dim t As String = tokens(i)
			If t.StartsWith("'") Then
				' Any quoted text that parses as a date or time is stored as ISO text, even in a
				' text column. Jet keeps such text as written.
				sb.Append(DateLiteral(t.Substring(1, t.Length - 2).Replace("''", "'"), t))
			ElseIf t.StartsWith("#") AndAlso t.Length > 1 Then
				' #…# dates are parsed in the current culture here. Jet reads them in US month/day
				' order.
				sb.Append(DateLiteral(t.Substring(1, t.Length - 2), t))
			ElseIf t = "+" AndAlso (Neighbour(tokens, i, -1).StartsWith("'") OrElse Neighbour(tokens, i, 1).StartsWith("'")) Then
				sb.Append("||")
			ElseIf t.Equals("top", StringComparison.OrdinalIgnoreCase) AndAlso Neighbour(tokens, i, -1).Equals("select", StringComparison.OrdinalIgnoreCase) Then
				' "select top n" 改为同一个 select 末尾的 "limit n"
				Dim j As Integer = i + 1
				While j < tokens.Count AndAlso tokens(j).Trim() = ""
					j += 1
				End While
				' LIMIT n stops at exactly n rows. Jet's TOP n with ORDER BY also returns rows
				' tied with the last one.
				limits(depth) = tokens(j)
				i = j
			ElseIf t = "(" Then
				depth += 1
				sb.Append(t)
			ElseIf t = ")" Then
				If limits.ContainsKey(depth) Then
					sb.Append(" limit " & limits(depth) & " ")
					limits.Remove(depth)
				End If
				depth -= 1
				sb.Append(t)
			Else
				sb.Append(t)
			End If
			i += 1
		End While
		If limits.ContainsKey(depth) Then sb.Append(" limit " & limits(depth))
		Return sb.ToString()
	End Function

	Private Function Neighbour(ByVal tokens As List(Of String), ByVal i As Integer, ByVal stepBy As Integer) As String
		i += stepBy
		While i >= 0 AndAlso i < tokens.Count AndAlso tokens(i).Trim() = ""
			i += stepBy
		End While
		If i < 0 OrElse i >= tokens.Count Then Return ""
		Return tokens(i)
	End Function

	' 按当前区域写的日期改为 ISO 文本；只有时间时按 Jet 的存法记为 1899-12-30 的这一时刻
	Private Function DateLiteral(ByVal text As String, ByVal original As String) As String
		Dim value As DateTime
		Dim isTime As Boolean = TimePattern.IsMatch(text.Trim())
		If (isTime OrElse DatePattern.IsMatch(text.Trim())) AndAlso DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, value) Then
			If isTime Then value = New DateTime(1899, 12, 30).Add(value.TimeOfDay)
			Return "'" & value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
		End If
		Return original
	End Function

End Module
