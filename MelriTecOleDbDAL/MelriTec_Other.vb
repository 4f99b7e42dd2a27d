Imports System.Text
Imports MelriTec.Common.AccessDb
Imports MelriTec.Model

''' <summary>
''' Data access for the MelriTec_Other table, following the same pattern: SQL text is assembled with
''' inlined values and executed through DbHelperSQL.
''' </summary>
Public Class MelriTec_Other
		Implements MelriTec.IDAL.IMelriTec_Other

#Region "  Method"
	Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Other.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Other")
		strSql.Append(" where id=" & id & " ")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function

	''' <summary>
	''' Escapes quotes the same way as in the other table classes, for example a'b becomes a''b. A
	''' Nothing title or content is stored as an empty string.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then
			Return ""
		End If
		Return value.Replace("'", "''")
	End Function

	''' <summary>
	''' id is not supplied here. title and content are escaped and quoted, sort is unquoted, and
	''' dateandtime is quoted using its default string conversion, without SqlText.
	''' </summary>
	Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Other) Implements MelriTec.IDAL.IMelriTec_Other.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Other(")
		strSql.Append("title,content,sort,dateandtime")
		strSql.Append(")")
		strSql.Append(" values (")
		strSql.Append("'" & SqlText(model.title) & "',")
		strSql.Append("'" & SqlText(model.content) & "',")
		strSql.Append("" & model.sort & ",")
		strSql.Append("'" & model.dateandtime & "'")
		strSql.Append(")")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	''' <summary>
	''' Updates all four data columns of the row matching model.id. The date is written in the same
	''' quoted form as in Add.
	''' </summary>
	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Other) Implements MelriTec.IDAL.IMelriTec_Other.Update
		Dim strSql As New StringBuilder()
		strSql.Append("update MelriTec_Other set ")
		strSql.Append("title='" & SqlText(model.title) & "',")
		strSql.Append("content='" & SqlText(model.content) & "',")
		strSql.Append("sort=" & model.sort & ",")
		strSql.Append("dateandtime='" & model.dateandtime & "'")
		strSql.Append(" where id=" & model.id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Other.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Other ")
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub


	''' <summary>
	''' Yields Nothing for an unknown id. Otherwise it fills the model from the first returned row.
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Other Implements MelriTec.IDAL.IMelriTec_Other.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,title,content,sort,dateandtime ")
		strSql.Append(" from MelriTec_Other ")
		strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Other()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())

		If ds.Tables(0).Rows.Count > 0 Then
			If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
				model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
			End If
			model.title = ds.Tables(0).Rows(0)("title").ToString()
			model.content = ds.Tables(0).Rows(0)("content").ToString()
			' sort and dateandtime are converted only when their text is non-empty, so a NULL
			' leaves the model default in place.
			If ds.Tables(0).Rows(0)("sort").ToString() <> "" Then
				model.sort = Integer.Parse(ds.Tables(0).Rows(0)("sort").ToString())
			End If
			If ds.Tables(0).Rows(0)("dateandtime").ToString() <> "" Then
				' DateTime.Parse reads the text using the current culture's date format.
				model.dateandtime = DateTime.Parse(ds.Tables(0).Rows(0)("dateandtime").ToString())
			End If
			Return model
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' A blank strWhere lists every row. Any other value becomes the where clause unchanged.
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Other.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,title,content,sort,dateandtime ")
		strSql.Append(" FROM MelriTec_Other ")
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	''' <summary>
	''' Paging is handed to GetRecordByPage with this table, all columns and "id" as the order
	''' field.
	''' </summary>
	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Other.GetList
		Dim TableNames As String
		Dim Fields As String
		Dim OrderFields As String

		TableNames = "MelriTec_Other"
		OrderFields = "id"
		Fields = "* "
		Return DbHelperSQL.GetRecordByPage(TableNames, OrderFields, Fields, PageSize, PageIndex, strOrder, strWhere)
	End Function
#End Region

End Class
