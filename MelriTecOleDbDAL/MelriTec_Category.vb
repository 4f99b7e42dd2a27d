Imports System.Text
Imports MelriTec.IDAL
Imports MelriTec.Common.AccessDb

''' <summary>
''' 数据层/OleDb
''' </summary>
Public Class MelriTec_Category
	Implements IMelriTec_Category

	''' <summary>
	''' Maps category rows between the MelriTec_Category table and Model.MelriTec_Category by
	''' building SQL text in a StringBuilder and handing it to DbHelperSQL. Text values go through
	''' SqlText and are wrapped in single quotes, while numeric values are concatenated unquoted.
	''' Exists, Delete and GetModel select a row by the id argument. Add leaves id out of its column
	''' list, and Update matches on model.id. GetModel returns Nothing when no row matches, and both
	''' GetList overloads return whatever DataSet DbHelperSQL produces.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		Return Replace(value, "'", "''")
	End Function

	''' <summary>
	''' 判断GetSee_Category表中是否已有该记录
	''' </summary>
	Public Function Exists(ByVal id As Integer) As Boolean Implements IMelriTec_Category.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Category")
		' For id = 5 the command reads "select count(1) from MelriTec_Category where id=5 ", and
		' DbHelperSQL.Exists turns that count into the Boolean.
		strSql.Append(" where id=" & id & " ")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function
	''' <summary>
	''' 向GetSee_Category表中添加一行信息
	''' </summary>
	Public Sub Add(ByVal model As Model.MelriTec_Category) Implements IMelriTec_Category.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Category(")
		strSql.Append("Dateandtime,display,sty,fid,Name,Categorysort,sort,Path,Depth,RootID,Intro,ColumnNums")
		strSql.Append(")")
		strSql.Append(" values (")
		' Dateandtime is converted with VB's default Date-to-String conversion and wrapped in
		' single quotes without passing through SqlText; the numeric fields that follow get no
		' quotes.
		strSql.Append("'" & model.Dateandtime & "',")
		strSql.Append("" & model.display & ",")
		strSql.Append("" & model.sty & ",")
		strSql.Append("" & model.fid & ",")
		' SqlText doubles embedded quotes, so a Name of O'Hara is written as 'O''Hara' and stays
		' one literal.
		strSql.Append("'" & SqlText(model.Name) & "',")
		strSql.Append("" & model.Categorysort & ",")
		strSql.Append("" & model.sort & ",")
		strSql.Append("'" & SqlText(model.Path) & "',")
		strSql.Append("" & model.Depth & ",")
		strSql.Append("" & model.RootID & ",")
		strSql.Append("'" & SqlText(model.Intro) & "',")
		' The last value has no trailing comma; the order of values must match the column list in
		' the insert header exactly.
		strSql.Append("" & model.ColumnNums & "")
		strSql.Append(")")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub
	''' <summary>
	''' 更新GetSee_Category表中的某一行数据
	''' </summary>
	Public Sub Update(ByVal model As Model.MelriTec_Category) Implements IMelriTec_Category.Update
		Dim strSql As New StringBuilder()
		strSql.Append("update MelriTec_Category set ")
		' Update delimits the date with # characters, which Access reads as a date literal,
		' whereas Add writes the same field inside single quotes.
		strSql.Append("Dateandtime=#" & model.Dateandtime & "#,")
		strSql.Append("display=" & model.display & ",")
		strSql.Append("sty=" & model.sty & ",")
		strSql.Append("fid=" & model.fid & ",")
		strSql.Append("Name='" & SqlText(model.Name) & "',")
		strSql.Append("Categorysort=" & model.Categorysort & ",")
		strSql.Append("sort=" & model.sort & ",")
		strSql.Append("Path='" & SqlText(model.Path) & "',")
		strSql.Append("Depth=" & model.Depth & ",")
		strSql.Append("RootID=" & model.RootID & ",")
		strSql.Append("Intro='" & SqlText(model.Intro) & "',")
		strSql.Append("ColumnNums=" & model.ColumnNums & "")
		' The row is chosen by model.id, so the model must carry the id of an existing row; an id
		' with no match updates no rows.
		strSql.Append(" where id=" & model.id & "")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub
	''' <summary>
	''' 删除一行数据
	''' </summary>
	Public Sub Delete(ByVal id As Integer) Implements IMelriTec_Category.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Category ")
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	''' <summary>
	''' 得到一个对象实体
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As Model.MelriTec_Category Implements IMelriTec_Category.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,Dateandtime,display,sty,fid,Name,Categorysort,sort,Path,Depth,RootID,Intro,ColumnNums ")
		strSql.Append(" from MelriTec_Category ")
		strSql.Append(" where id=" & id & " ")
		Dim model As New Model.MelriTec_Category()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())
		' id is taken from the argument rather than read back from the row, and the model is only
		' returned when a row was found.
		model.id = id
		If ds.Tables(0).Rows.Count > 0 Then
			Dim strTemp As String
			' A null column gives "" through ToString, so each empty check leaves the model's
			' default value in place; non-empty text is parsed, and Date.Parse or Integer.Parse
			' throws on text it cannot read.
			strTemp = ds.Tables(0).Rows(0).Item("Dateandtime").ToString()
			If strTemp <> "" Then
				model.Dateandtime = Date.Parse(strTemp)
			End If

			strTemp = ds.Tables(0).Rows(0).Item("display").ToString()
			If strTemp <> "" Then
				model.display = Integer.Parse(strTemp)
			End If

			strTemp = ds.Tables(0).Rows(0).Item("sty").ToString()
			If strTemp <> "" Then
				model.sty = Integer.Parse(strTemp)
			End If

			strTemp = ds.Tables(0).Rows(0).Item("fid").ToString()
			If strTemp <> "" Then
				model.fid = Integer.Parse(strTemp)
			End If

			' Text columns are copied without a check, so a null Name, Path or Intro becomes "".
			model.Name = ds.Tables(0).Rows(0).Item("Name").ToString()

			strTemp = ds.Tables(0).Rows(0).Item("Categorysort").ToString()
			If strTemp <> "" Then
				model.Categorysort = Integer.Parse(strTemp)
			End If

			strTemp = ds.Tables(0).Rows(0).Item("sort").ToString()
			If strTemp <> "" Then
				model.sort = Integer.Parse(strTemp)
			End If

			model.Path = ds.Tables(0).Rows(0).Item("Path").ToString()

			strTemp = ds.Tables(0).Rows(0).Item("Depth").ToString()
			If strTemp <> "" Then
				model.Depth = Integer.Parse(strTemp)
			End If

			strTemp = ds.Tables(0).Rows(0).Item("RootID").ToString()
			If strTemp <> "" Then
				model.RootID = Integer.Parse(strTemp)
			End If

			model.Intro = ds.Tables(0).Rows(0).Item("Intro").ToString()

			strTemp = ds.Tables(0).Rows(0).Item("ColumnNums").ToString()
			If strTemp <> "" Then
				model.ColumnNums = Integer.Parse(strTemp)
			End If

			Return model
		Else
			' A missing row yields Nothing, not an empty model, so callers must test the result.
			Return Nothing
		End If
	End Function

	''' <summary>
	''' 获得数据列表
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet Implements IMelriTec_Category.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,Dateandtime,display,sty,fid,Name,Categorysort,sort,Path,Depth,RootID,Intro,ColumnNums ")
		strSql.Append(" FROM MelriTec_Category ")
		' strWhere is appended verbatim after "where"; an empty or whitespace-only filter returns
		' every row, and a Nothing filter throws at Trim.
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	''' <summary>
	''' 获得前几行数据
	''' </summary>
	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements IMelriTec_Category.GetList
		' Paging, ordering and filtering are left entirely to DbHelperSQL.GetRecordByPage, which
		' receives the table name, the key column "id" and this explicit field list.
		Dim TableName As String = "MelriTec_Category", idfld As String = "id", fields As String = "id,Dateandtime,display,sty,fid,Name,Categorysort,sort,Path,Depth,RootID,Intro,ColumnNums "
		Return DbHelperSQL.GetRecordByPage(TableName, idfld, fields, PageSize, PageIndex, strOrder, strWhere)
	End Function

End Class
