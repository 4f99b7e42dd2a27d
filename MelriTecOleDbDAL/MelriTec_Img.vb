Imports System.Text
Imports MelriTec.Common.AccessDb
Imports MelriTec.Model

''' <summary>
''' Reads and writes the MelriTec_Img table for the IMelriTec_Img interface. Each method builds one
''' SQL string and hands it to DbHelperSQL, and no state is kept between calls.
''' </summary>
Public Class MelriTec_Img
		Implements MelriTec.IDAL.IMelriTec_Img

#Region "  Method"
	Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Img.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Img")
		' The Integer id goes in unquoted, so Exists(5) sends "select count(1) from MelriTec_Img
		' where id=5 " and returns the Boolean that DbHelperSQL.Exists gives back.
		strSql.Append(" where id=" & id & " ")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function

	''' <summary>
	''' Prepares text for a single-quoted SQL literal: Nothing becomes an empty string and each
	''' single quote is doubled, so O'Neil is written as 'O''Neil'.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then
			Return ""
		End If
		Return value.Replace("'", "''")
	End Function

	Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Img) Implements MelriTec.IDAL.IMelriTec_Img.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Img(")
		' The column list and the value list must stay in the same order, one value per column; id
		' is not listed, so model.id is never written.
		strSql.Append("Cid,proid,sty,Sort,imgurl,dateandtime")
		strSql.Append(")")
		strSql.Append(" values (")
		strSql.Append("'" & SqlText(model.Cid) & "',")
		strSql.Append("" & model.proid & ",")
		strSql.Append("" & model.sty & ",")
		strSql.Append("" & model.Sort & ",")
		strSql.Append("'" & SqlText(model.imgurl) & "',")
		' dateandtime goes in as the Date's default string form inside quotes, and GetModel reads
		' it back with DateTime.Parse, so both sides rely on the same text format.
		strSql.Append("'" & model.dateandtime & "'")
		strSql.Append(")")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Img) Implements MelriTec.IDAL.IMelriTec_Img.Update
		Dim strSql As New StringBuilder()
		strSql.Append("update MelriTec_Img set ")
		strSql.Append("Cid='" & SqlText(model.Cid) & "',")
		strSql.Append("proid=" & model.proid & ",")
		strSql.Append("sty=" & model.sty & ",")
		strSql.Append("Sort=" & model.Sort & ",")
		strSql.Append("imgurl='" & SqlText(model.imgurl) & "',")
		strSql.Append("dateandtime='" & model.dateandtime & "'")
		' Every column except id is overwritten from the model, and model.id picks the row; id 7
		' gives " where id=7 ".
		strSql.Append(" where id=" & model.id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Img.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Img ")
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub


	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Img Implements MelriTec.IDAL.IMelriTec_Img.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,Cid,proid,sty,Sort,imgurl,dateandtime ")
		strSql.Append(" from MelriTec_Img ")
		strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Img()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())

		' Only row 0 of the first table is mapped; no rows gives Nothing instead of an empty
		' model.
		If ds.Tables(0).Rows.Count > 0 Then
			' A NULL column reads as DBNull, whose ToString is empty, so the property keeps its
			' default; non-numeric text makes Parse throw.
			If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
				model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
			End If
			model.Cid = ds.Tables(0).Rows(0)("Cid").ToString()
			If ds.Tables(0).Rows(0)("proid").ToString() <> "" Then
				model.proid = Integer.Parse(ds.Tables(0).Rows(0)("proid").ToString())
			End If
			If ds.Tables(0).Rows(0)("sty").ToString() <> "" Then
				model.sty = Integer.Parse(ds.Tables(0).Rows(0)("sty").ToString())
			End If
			If ds.Tables(0).Rows(0)("Sort").ToString() <> "" Then
				model.Sort = Integer.Parse(ds.Tables(0).Rows(0)("Sort").ToString())
			End If
			model.imgurl = ds.Tables(0).Rows(0)("imgurl").ToString()
			If ds.Tables(0).Rows(0)("dateandtime").ToString() <> "" Then
				model.dateandtime = DateTime.Parse(ds.Tables(0).Rows(0)("dateandtime").ToString())
			End If
			Return model
		Else
			Return Nothing
		End If
	End Function

	Public Function GetModel(ByVal str As String) As MelriTec.Model.MelriTec_Img Implements MelriTec.IDAL.IMelriTec_Img.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,Cid,proid,sty,Sort,imgurl,dateandtime ")
		strSql.Append(" from MelriTec_Img ")
		' str is placed after WHERE as given and must not be Nothing, since Trim runs on it; a
		' blank str drops the WHERE. With "proid=3" the query ends " where proid=3 ", and only the
		' first row returned becomes the model.
		If str.Trim() <> "" Then
			strSql.Append(" where " & str & " ")
		End If
        Dim model As New MelriTec.Model.MelriTec_Img()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())

		If ds.Tables(0).Rows.Count > 0 Then
			If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
				model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
			End If
			model.Cid = ds.Tables(0).Rows(0)("Cid").ToString()
			If ds.Tables(0).Rows(0)("proid").ToString() <> "" Then
				model.proid = Integer.Parse(ds.Tables(0).Rows(0)("proid").ToString())
			End If
			If ds.Tables(0).Rows(0)("sty").ToString() <> "" Then
				model.sty = Integer.Parse(ds.Tables(0).Rows(0)("sty").ToString())
			End If
			If ds.Tables(0).Rows(0)("Sort").ToString() <> "" Then
				model.Sort = Integer.Parse(ds.Tables(0).Rows(0)("Sort").ToString())
			End If
			model.imgurl = ds.Tables(0).Rows(0)("imgurl").ToString()
			If ds.Tables(0).Rows(0)("dateandtime").ToString() <> "" Then
				model.dateandtime = DateTime.Parse(ds.Tables(0).Rows(0)("dateandtime").ToString())
			End If
			Return model
		Else
			Return Nothing
		End If
	End Function

	Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Img.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,Cid,proid,sty,Sort,imgurl,dateandtime ")
		strSql.Append(" FROM MelriTec_Img ")
		' Same raw-condition rule as GetModel(str), but every matching row is returned in the
		' DataSet without mapping.
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Img.GetList
		Dim TableNames As String
		Dim Fields As String
		Dim OrderFields As String

		' Paging is left to DbHelperSQL.GetRecordByPage, given this table, "id" as the order field
		' and all columns; the four arguments pass through unchanged.
		TableNames = "MelriTec_Img"
		OrderFields = "id"
		Fields = "* "
		Return DbHelperSQL.GetRecordByPage(TableNames, OrderFields, Fields, PageSize, PageIndex, strOrder, strWhere)
	End Function
#End Region

End Class
