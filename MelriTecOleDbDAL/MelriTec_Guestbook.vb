Imports System.Text
Imports MelriTec.IDAL
Imports MelriTec.Common.AccessDb

''' <summary>
''' 数据层/OleDb
''' </summary>
Public Class MelriTec_Guestbook
	Implements IMelriTec_Guestbook

	''' <summary>
	''' Maps guestbook rows between the MelriTec_Guestbook table and Model.MelriTec_Guestbook by
	''' building SQL strings that DbHelperSQL runs. Every text field, Cid included, passes through
	''' SqlText to double its single quotes and is then wrapped in quotes; proid and uid are written
	''' unquoted. Exists, Delete and GetModel key on the id argument, Update matches model.id, and
	''' Add lets the database supply id. GetModel returns Nothing for a missing row, and the list
	''' methods return DbHelperSQL's DataSet unchanged.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		Return Replace(value, "'", "''")
	End Function

	''' <summary>
	''' 判断GetSee_Guestbook表中是否已有该记录
	''' </summary>
	Public Function Exists(ByVal id As Integer) As Boolean Implements IMelriTec_Guestbook.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Guestbook")
		strSql.Append(" where id=" & id & " ")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function
	''' <summary>
	''' 向GetSee_Guestbook表中添加一行信息
	''' </summary>
	Public Sub Add(ByVal model As Model.MelriTec_Guestbook) Implements IMelriTec_Guestbook.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Guestbook(")
		strSql.Append("Cid,proid,uid,nickname,title,Content,dateandtime,ip,Re_Content")
		strSql.Append(")")
		strSql.Append(" values (")
		' Cid is stored as quoted text, while proid and uid go in as bare numbers.
		strSql.Append("'" & SqlText(model.Cid) & "',")
		strSql.Append("" & model.proid & ",")
		strSql.Append("" & model.uid & ",")
		strSql.Append("'" & SqlText(model.nickname) & "',")
		strSql.Append("'" & SqlText(model.title) & "',")
		strSql.Append("'" & SqlText(model.Content) & "',")
		' dateandtime uses VB's default Date-to-String conversion inside single quotes, both here
		' and in Update, and does not pass through SqlText.
		strSql.Append("'" & model.dateandtime & "',")
		strSql.Append("'" & SqlText(model.Ip) & "',")
		' Re_Content closes the list without a trailing comma; the value order must match the
		' column header above.
		strSql.Append("'" & SqlText(model.Re_Content) & "'")
		strSql.Append(")")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub
	''' <summary>
	''' 更新GetSee_Guestbook表中的某一行数据
	''' </summary>
	Public Sub Update(ByVal model As Model.MelriTec_Guestbook) Implements IMelriTec_Guestbook.Update
		Dim strSql As New StringBuilder()
		strSql.Append("update MelriTec_Guestbook set ")
		strSql.Append("Cid='" & SqlText(model.Cid) & "',")
		strSql.Append("proid=" & model.proid & ",")
		strSql.Append("uid=" & model.uid & ",")
		strSql.Append("nickname='" & SqlText(model.nickname) & "',")
		strSql.Append("title='" & SqlText(model.title) & "',")
		strSql.Append("Content='" & SqlText(model.Content) & "',")
		strSql.Append("dateandtime='" & model.dateandtime & "',")
		strSql.Append("Ip='" & SqlText(model.Ip) & "',")
		strSql.Append("Re_Content='" & SqlText(model.Re_Content) & "'")
		' Only the row whose id equals model.id is changed; a model with an unmatched id changes
		' nothing.
		strSql.Append(" where id=" & model.id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub
	''' <summary>
	''' 删除一行数据
	''' </summary>
	Public Sub Delete(ByVal id As Integer) Implements IMelriTec_Guestbook.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Guestbook ")
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	''' <summary>
	''' 得到一个对象实体
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As Model.MelriTec_Guestbook Implements IMelriTec_Guestbook.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,Cid,proid,uid,nickname,title,Content,dateandtime,Ip,Re_Content ")
		strSql.Append(" from MelriTec_Guestbook ")
		strSql.Append(" where id=" & id & " ")
		Dim model As New Model.MelriTec_Guestbook()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())
		If ds.Tables(0).Rows.Count > 0 Then
			' Unlike the category mapper, id is read back from the row; a null column gives "" and
			' leaves the model's default.
			If ds.Tables(0).Rows(0).Item("id").ToString() <> "" Then
				model.id = Integer.Parse(ds.Tables(0).Rows(0).Item("id").ToString())
			End If

			' Text columns are copied directly, so nulls become "".
			model.Cid = ds.Tables(0).Rows(0).Item("Cid").ToString()

			If ds.Tables(0).Rows(0).Item("proid").ToString() <> "" Then
				model.proid = Integer.Parse(ds.Tables(0).Rows(0).Item("proid").ToString())
			End If

			If ds.Tables(0).Rows(0).Item("uid").ToString() <> "" Then
				model.uid = Integer.Parse(ds.Tables(0).Rows(0).Item("uid").ToString())
			End If

			model.nickname = ds.Tables(0).Rows(0).Item("nickname").ToString()
			model.title = ds.Tables(0).Rows(0).Item("title").ToString()
			model.Content = ds.Tables(0).Rows(0).Item("Content").ToString()

			' A null date leaves dateandtime at its default; other text is parsed with Date.Parse
			' and throws if it cannot be read.
			If ds.Tables(0).Rows(0).Item("dateandtime").ToString() <> "" Then
				model.dateandtime = Date.Parse(ds.Tables(0).Rows(0).Item("dateandtime").ToString())
			End If

			model.Ip = ds.Tables(0).Rows(0).Item("Ip").ToString()
			model.Re_Content = ds.Tables(0).Rows(0).Item("Re_Content").ToString()

			Return model
		Else
			' No matching row returns Nothing rather than an empty model.
			Return Nothing
		End If
	End Function

	''' <summary>
	''' 获得数据列表
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet Implements IMelriTec_Guestbook.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,Cid,proid,uid,nickname,title,Content,dateandtime,Ip,Re_Content ")
		strSql.Append(" FROM MelriTec_Guestbook ")
		' strWhere is appended verbatim; a blank filter lists every row, and a Nothing filter
		' throws at Trim.
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	''' <summary>
	''' 获得前几行数据
	''' </summary>
	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements IMelriTec_Guestbook.GetList
		' The field list "* " selects every column, so the paged result's columns follow the
		' table's current layout rather than a fixed list.
		Dim TableName As String = "MelriTec_Guestbook", idfld As String = "id", fields As String = "* "
		Return DbHelperSQL.GetRecordByPage(TableName, idfld, fields, PageSize, PageIndex, strOrder, strWhere)
	End Function

End Class
