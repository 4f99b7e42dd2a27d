Imports System.Text
Imports MelriTec.Common.AccessDb
Imports MelriTec.Model

''' <summary>
''' Data access for the MelriTec_Ordersinfo table: each method builds one SQL string, with values
''' written straight into the text, and hands it to DbHelperSQL to run or query.
''' </summary>
Public Class MelriTec_Ordersinfo
		Implements MelriTec.IDAL.IMelriTec_Ordersinfo

#Region "  Method"
	''' <summary>
	''' The id is written into the SQL as a bare number. DbHelperSQL.Exists turns the count(1)
	''' result into a Boolean.
	''' </summary>
	Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Ordersinfo.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Ordersinfo")
		strSql.Append(" where id=" & id & " ")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function

	''' <summary>
	''' Doubles every single quote so the value can sit inside a '...' SQL literal, for example
	''' O'Neil becomes O''Neil. Nothing becomes an empty string, so a missing text field is stored
	''' as '' and not as NULL.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then
			Return ""
		End If
		Return value.Replace("'", "''")
	End Function

	''' <summary>
	''' The id column is left out of the insert list, so the database supplies it. Numeric fields
	''' are written unquoted, and text fields are quoted and passed through SqlText.
	''' </summary>
	Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Ordersinfo) Implements MelriTec.IDAL.IMelriTec_Ordersinfo.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Ordersinfo(")
		strSql.Append("ordersid,proid,ProNo,proname,nums,price,ip,uid")
		strSql.Append(")")
		strSql.Append(" values (")
		strSql.Append("" & model.ordersid & ",")
		strSql.Append("" & model.proid & ",")
		strSql.Append("'" & SqlText(model.ProNo) & "',")
		strSql.Append("'" & SqlText(model.proname) & "',")
		strSql.Append("" & model.nums & ",")
		strSql.Append("" & model.price & ",")
		strSql.Append("'" & SqlText(model.IP) & "',")
		strSql.Append("" & model.uid & "")
		strSql.Append(")")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	''' <summary>
	''' Rewrites every column except id for the row whose id equals model.id. If no row has that id,
	''' the statement changes nothing.
	''' </summary>
	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Ordersinfo) Implements MelriTec.IDAL.IMelriTec_Ordersinfo.Update
		Dim strSql As New StringBuilder()
		strSql.Append("update MelriTec_Ordersinfo set ")
		strSql.Append("ordersid=" & model.ordersid & ",")
		strSql.Append("proid=" & model.proid & ",")
		strSql.Append("ProNo='" & SqlText(model.ProNo) & "',")
		strSql.Append("proname='" & SqlText(model.proname) & "',")
		strSql.Append("nums=" & model.nums & ",")
		strSql.Append("price=" & model.price & ",")
		strSql.Append("IP='" & SqlText(model.IP) & "',")
		strSql.Append("uid=" & model.uid & "")
		strSql.Append(" where id=" & model.id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Ordersinfo.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Ordersinfo ")
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub


	''' <summary>
	''' Returns Nothing when no row matches. Otherwise it reads only the first row and copies its
	''' columns into a new model.
	''' </summary>
	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Ordersinfo Implements MelriTec.IDAL.IMelriTec_Ordersinfo.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,ordersid,proid,ProNo,proname,nums,price,IP,uid ")
		strSql.Append(" from MelriTec_Ordersinfo ")
		strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Ordersinfo()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())

		If ds.Tables(0).Rows.Count > 0 Then
			' Each numeric column is parsed only when its text is not empty, because a NULL field
			' gives "" from ToString. In that case the model keeps that property's default value.
			If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
				model.id = Integer.Parse(ds.Tables(0).Rows(0)("id").ToString())
			End If
			If ds.Tables(0).Rows(0)("ordersid").ToString() <> "" Then
				model.ordersid = Integer.Parse(ds.Tables(0).Rows(0)("ordersid").ToString())
			End If
			If ds.Tables(0).Rows(0)("proid").ToString() <> "" Then
				model.proid = Integer.Parse(ds.Tables(0).Rows(0)("proid").ToString())
			End If
			' Text columns are copied without a check, so a NULL here arrives as an empty string.
			model.ProNo = ds.Tables(0).Rows(0)("ProNo").ToString()
			model.proname = ds.Tables(0).Rows(0)("proname").ToString()
			If ds.Tables(0).Rows(0)("nums").ToString() <> "" Then
				model.nums = Integer.Parse(ds.Tables(0).Rows(0)("nums").ToString())
			End If
			If ds.Tables(0).Rows(0)("price").ToString() <> "" Then
				model.price = Integer.Parse(ds.Tables(0).Rows(0)("price").ToString())
			End If
			If ds.Tables(0).Rows(0)("uid").ToString() <> "" Then
				model.uid = Integer.Parse(ds.Tables(0).Rows(0)("uid").ToString())
			End If
			model.IP = ds.Tables(0).Rows(0)("IP").ToString()
			Return model
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' strWhere is appended verbatim after "where", so it must be valid SQL condition text. A blank
	''' or whitespace-only value returns the whole table, and Nothing throws on Trim.
	''' </summary>
	Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Ordersinfo.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,ordersid,proid,ProNo,proname,nums,price,IP,uid ")
		strSql.Append(" FROM MelriTec_Ordersinfo ")
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	''' <summary>
	''' Paging is done entirely by DbHelperSQL.GetRecordByPage, which is given this table, all
	''' columns and "id" as the order field, along with the caller's page size, page index, order
	''' and filter.
	''' </summary>
	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Ordersinfo.GetList
		Dim TableNames As String
		Dim Fields As String
		Dim OrderFields As String

		TableNames = "MelriTec_Ordersinfo"
		OrderFields = "id"
		Fields = "* "
		Return DbHelperSQL.GetRecordByPage(TableNames, OrderFields, Fields, PageSize, PageIndex, strOrder, strWhere)
	End Function
#End Region

End Class
