Imports System.Text
Imports MelriTec.IDAL
Imports MelriTec.Common.AccessDb

''' <summary>
''' 数据层/OleDb
''' </summary>
Public Class MelriTec_Config
	Implements IMelriTec_Config

	''' <summary>
	''' Doubles each single quote so the value can sit inside a '...' literal: it's becomes it''s.
	''' Every string column below goes through it; numeric ones do not.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		Return Replace(value, "'", "''")
	End Function

	''' <summary>
	''' 判断GetSee_Config表中是否已有该记录
	''' </summary>
	Public Function Exists(ByVal id As Integer) As Boolean Implements IMelriTec_Config.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Config")
		' id is an Integer, so it is appended as plain digits.
		strSql.Append(" where id=" & id & " ")
		' Goes through DbHelperSQL.Exists, which is True when the count is above 0.
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function
	''' <summary>
	''' Counts all rows with no filter, so this is True once any config row exists.
	''' </summary>
	Public Function Exists() As Boolean Implements IMelriTec_Config.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Config")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function
	''' <summary>
	''' 向GetSee_Config表中添加一行信息
	''' </summary>
	Public Sub Add(ByVal model As Model.MelriTec_Config) Implements IMelriTec_Config.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Config(")
		' Thirteen columns; the value list below must follow the same order, one value each. id is
		' not listed, so its value is left to the table.
		strSql.Append("Author,icp,fooder,[Currency],sitename,url,isclose,closetips,keywords,copyright,Title,Description,StyleID")
		strSql.Append(")")
		strSql.Append(" values (")
		strSql.Append("'" & SqlText(model.Author) & "',")
		strSql.Append("'" & SqlText(model.icp) & "',")
		strSql.Append("'" & SqlText(model.fooder) & "',")
		strSql.Append("'" & SqlText(model.Currency) & "',")
		strSql.Append("'" & SqlText(model.sitename) & "',")
		strSql.Append("'" & SqlText(model.url) & "',")
		' isclose and StyleID are appended unquoted as numbers, without SqlText.
		strSql.Append("" & model.isclose & ",")
		strSql.Append("'" & SqlText(model.closetips) & "',")
		strSql.Append("'" & SqlText(model.keywords) & "',")
		strSql.Append("'" & SqlText(model.copyright) & "',")
		strSql.Append("'" & SqlText(model.Title) & "',")
		strSql.Append("'" & SqlText(model.Description) & "',")
		strSql.Append("" & model.StyleID & "")
		strSql.Append(")")
		' The affected-row count is discarded.
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub
	''' <summary>
	''' 更新GetSee_Config表中的某一行数据
	''' </summary>
	Public Sub Update(ByVal model As Model.MelriTec_Config) Implements IMelriTec_Config.Update
		Dim strSql As New StringBuilder()
		' Rewrites all thirteen data columns of the row whose id equals model.id; if no row
		' matches, nothing changes and no error is raised.
		strSql.Append("update MelriTec_Config set ")
		strSql.Append("Author='" & SqlText(model.Author) & "',")
		strSql.Append("icp='" & SqlText(model.icp) & "',")
		strSql.Append("fooder='" & SqlText(model.fooder) & "',")
		strSql.Append("[Currency]='" & SqlText(model.Currency) & "',")
		strSql.Append("sitename='" & SqlText(model.sitename) & "',")
		strSql.Append("url='" & SqlText(model.url) & "',")
		strSql.Append("isclose=" & model.isclose & ",")
		strSql.Append("closetips='" & SqlText(model.closetips) & "',")
		strSql.Append("keywords='" & SqlText(model.keywords) & "',")
		strSql.Append("copyright='" & SqlText(model.copyright) & "',")
		strSql.Append("Title='" & SqlText(model.Title) & "',")
		strSql.Append("StyleID=" & model.StyleID & ",")
		' Last assignment, so it carries no trailing comma; keep that when adding a column.
		strSql.Append("Description='" & SqlText(model.Description) & "'")
		strSql.Append(" where id=" & model.id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub
	''' <summary>
	''' 删除一行数据
	''' </summary>
	Public Sub Delete(ByVal id As Integer) Implements IMelriTec_Config.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Config ")
		' Removes the rows whose id equals the argument; an unknown id deletes nothing.
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	''' <summary>
	''' 得到一个对象实体
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As Model.MelriTec_Config Implements IMelriTec_Config.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,Author,icp,fooder,Currency,sitename,url,isclose,closetips,keywords,copyright,Title,Description,StyleID ")
		strSql.Append(" from MelriTec_Config ")
		strSql.Append(" where id=" & id & " ")
		' Built before the query but returned only when a row is found.
		Dim model As New Model.MelriTec_Config()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())
		' id comes from the argument, not the row, since the where clause already matched it.
		model.id = id
		' Only Rows(0) is read; a second row with the same id would be ignored.
		If ds.Tables(0).Rows.Count > 0 Then
			model.Author = ds.Tables(0).Rows(0).Item("Author").ToString()
			model.icp = ds.Tables(0).Rows(0).Item("icp").ToString()
			model.fooder = ds.Tables(0).Rows(0).Item("fooder").ToString()
			model.Currency = ds.Tables(0).Rows(0).Item("Currency").ToString()
			model.sitename = ds.Tables(0).Rows(0).Item("sitename").ToString()
			model.url = ds.Tables(0).Rows(0).Item("url").ToString()

			' A DBNull cell turns into "" through ToString and leaves isclose unassigned; any
			' other text must parse as an integer or Integer.Parse throws.
			If ds.Tables(0).Rows(0).Item("isclose").ToString() <> "" Then
				model.isclose = Integer.Parse(ds.Tables(0).Rows(0).Item("isclose").ToString())
			End If

			model.closetips = ds.Tables(0).Rows(0).Item("closetips").ToString()
			model.keywords = ds.Tables(0).Rows(0).Item("keywords").ToString()
			model.copyright = ds.Tables(0).Rows(0).Item("copyright").ToString()
			model.Title = ds.Tables(0).Rows(0).Item("Title").ToString()
			model.Description = ds.Tables(0).Rows(0).Item("Description").ToString()

			' Same empty-cell rule as isclose.
			If ds.Tables(0).Rows(0).Item("StyleID").ToString() <> "" Then
				model.StyleID = Integer.Parse(ds.Tables(0).Rows(0).Item("StyleID").ToString())
			End If

			Return model
		Else
			' No row with this id yields Nothing, so callers must check before use.
			Return Nothing
		End If
	End Function
	''' <summary>
	''' 得到最后一个对象实体
	''' </summary>
	Public Function GetModel() As Model.MelriTec_Config Implements IMelriTec_Config.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,Author,icp,fooder,Currency,sitename,url,isclose,closetips,keywords,copyright,Title,Description,StyleID ")
		' Descending id puts the highest id in Rows(0): with ids 1, 4 and 7 the model is row 7.
		strSql.Append(" from MelriTec_Config order by id desc")
		Dim model As New Model.MelriTec_Config()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())

		If ds.Tables(0).Rows.Count > 0 Then
			' Unlike the id overload, id is read from the row here; an empty cell leaves it
			' unassigned.
			If ds.Tables(0).Rows(0).Item("id").ToString() <> "" Then
				model.id = Integer.Parse(ds.Tables(0).Rows(0).Item("id").ToString())
			End If
			model.Author = ds.Tables(0).Rows(0).Item("Author").ToString()
			model.icp = ds.Tables(0).Rows(0).Item("icp").ToString()
			model.fooder = ds.Tables(0).Rows(0).Item("fooder").ToString()
			model.Currency = ds.Tables(0).Rows(0).Item("Currency").ToString()
			model.sitename = ds.Tables(0).Rows(0).Item("sitename").ToString()
			model.url = ds.Tables(0).Rows(0).Item("url").ToString()

			If ds.Tables(0).Rows(0).Item("isclose").ToString() <> "" Then
				model.isclose = Integer.Parse(ds.Tables(0).Rows(0).Item("isclose").ToString())
			End If

			model.closetips = ds.Tables(0).Rows(0).Item("closetips").ToString()
			model.keywords = ds.Tables(0).Rows(0).Item("keywords").ToString()
			model.copyright = ds.Tables(0).Rows(0).Item("copyright").ToString()
			model.Title = ds.Tables(0).Rows(0).Item("Title").ToString()
			model.Description = ds.Tables(0).Rows(0).Item("Description").ToString()

			If ds.Tables(0).Rows(0).Item("StyleID").ToString() <> "" Then
				model.StyleID = Integer.Parse(ds.Tables(0).Rows(0).Item("StyleID").ToString())
			End If

			Return model
		Else
			' An empty table gives Nothing.
			Return Nothing
		End If
	End Function
	''' <summary>
	''' 获得数据列表
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet Implements IMelriTec_Config.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,Author,icp,fooder,Currency,sitename,url,isclose,closetips,keywords,copyright,Title,Description,StyleID ")
		strSql.Append(" FROM MelriTec_Config ")
		' strWhere must not be Nothing because Trim is called on it; blank or spaces-only means no
		' filter, otherwise the text follows where as given.
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		' Query guarantees Tables(0), so callers can read it even when no row matches.
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	''' <summary>
	''' 获得前几行数据
	''' </summary>
	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements IMelriTec_Config.GetList
		' Pages over all columns keyed by id; an empty strOrder falls back to id inside
		' GetRecordByPage, and PageIndex 1 or less returns the first PageSize rows.
		Dim TableName As String = "MelriTec_Config", idfld As String = "id", fields As String = "* "
		Return DbHelperSQL.GetRecordByPage(TableName, idfld, fields, PageSize, PageIndex, strOrder, strWhere)
	End Function

End Class
