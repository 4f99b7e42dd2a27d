Imports System.Text
Imports MelriTec.Common.AccessDb
Imports MelriTec.Model

''' <summary>
''' Reads and writes the MelriTec_Orders table for the IMelriTec_Orders interface in the same way as
''' MelriTec_Img: one SQL string per call, sent through DbHelperSQL, with no stored state.
''' </summary>
Public Class MelriTec_Orders
		Implements MelriTec.IDAL.IMelriTec_Orders

#Region "  Method"
	Public Function Exists(ByVal id As Integer) As Boolean Implements MelriTec.IDAL.IMelriTec_Orders.Exists
		Dim strSql As New StringBuilder()
		strSql.Append("select count(1) from MelriTec_Orders")
		' Exists(12) sends "select count(1) from MelriTec_Orders where id=12 " and returns the
		' Boolean from DbHelperSQL.Exists unchanged.
		strSql.Append(" where id=" & id & " ")
		Return DbHelperSQL.Exists(strSql.ToString())
	End Function

	''' <summary>
	''' Nothing becomes an empty string and each single quote is doubled, so a Message of It's is
	''' written as 'It''s'; every text column of Add and Update goes through here.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		If value Is Nothing Then
			Return ""
		End If
		Return value.Replace("'", "''")
	End Function

	Public Sub Add(ByVal model As MelriTec.Model.MelriTec_Orders) Implements MelriTec.IDAL.IMelriTec_Orders.Add
		Dim strSql As New StringBuilder()
		strSql.Append("insert into MelriTec_Orders(")
		' Nineteen columns are listed, and the nineteen values below follow in exactly this order;
		' adding or moving a column means changing both lists at the same place. id is not listed,
		' so model.id is never inserted.
		strSql.Append("receivedtime,orders,uid,pay,sumprice,dateandtime,issend,sendtime,isPay,Actualprice,Arrivaltime,Paytime,deleted,Message,name,tel,address,zip,ip")
		strSql.Append(")")
		strSql.Append(" values (")
		' The five Date columns (receivedtime, dateandtime, sendtime, Arrivaltime, PayTime) are
		' written as their default string form inside quotes, without SqlText; GetModel reads them
		' back with DateTime.Parse.
		strSql.Append("'" & model.receivedtime & "',")
		strSql.Append("'" & SqlText(model.orders) & "',")
		' uid, sumprice, issend, isPay, Actualprice and Deleted go in as bare numbers with no
		' quotes.
		strSql.Append("" & model.uid & ",")
		strSql.Append("'" & SqlText(model.pay) & "',")
		strSql.Append("" & model.sumprice & ",")
		strSql.Append("'" & model.dateandtime & "',")
		strSql.Append("" & model.issend & ",")
		strSql.Append("'" & model.sendtime & "',")
		strSql.Append("" & model.isPay & ",")
		strSql.Append("" & model.Actualprice & ",")
		strSql.Append("'" & model.Arrivaltime & "',")
		strSql.Append("'" & model.PayTime & "',")
		strSql.Append("" & model.Deleted & ",")
		strSql.Append("'" & SqlText(model.Message) & "',")
		strSql.Append("'" & SqlText(model.name) & "',")
		strSql.Append("'" & SqlText(model.tel) & "',")
		strSql.Append("'" & SqlText(model.address) & "',")
		strSql.Append("'" & SqlText(model.zip) & "',")
		strSql.Append("'" & SqlText(model.Ip) & "'")
		strSql.Append(")")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	Public Sub Update(ByVal model As MelriTec.Model.MelriTec_Orders) Implements MelriTec.IDAL.IMelriTec_Orders.Update
		Dim strSql As New StringBuilder()
		strSql.Append("update MelriTec_Orders set ")
		' Every column except id is rewritten from the model, so a field the caller never set
		' overwrites the stored value with the model's default.
		strSql.Append("receivedtime='" & model.receivedtime & "',")
		strSql.Append("orders='" & SqlText(model.orders) & "',")
		strSql.Append("uid=" & model.uid & ",")
		strSql.Append("pay='" & SqlText(model.pay) & "',")
		strSql.Append("sumprice=" & model.sumprice & ",")
		strSql.Append("dateandtime='" & model.dateandtime & "',")
		strSql.Append("issend=" & model.issend & ",")
		strSql.Append("sendtime='" & model.sendtime & "',")
		strSql.Append("isPay=" & model.isPay & ",")
		strSql.Append("Actualprice=" & model.Actualprice & ",")
		strSql.Append("Arrivaltime='" & model.Arrivaltime & "',")
		strSql.Append("PayTime='" & model.PayTime & "',")
		strSql.Append("Deleted=" & model.Deleted & ",")
		strSql.Append("Message='" & SqlText(model.Message) & "',")
		strSql.Append("name='" & SqlText(model.name) & "',")
		strSql.Append("tel='" & SqlText(model.tel) & "',")
		strSql.Append("address='" & SqlText(model.address) & "',")
		strSql.Append("zip='" & SqlText(model.zip) & "',")
		strSql.Append("Ip='" & SqlText(model.Ip) & "'")
		' model.id picks the row; with id 40 the statement ends " where id=40 ".
		strSql.Append(" where id=" & model.id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub

	Public Sub Delete(ByVal id As Integer) Implements MelriTec.IDAL.IMelriTec_Orders.Delete
		Dim strSql As New StringBuilder()
		strSql.Append("delete from MelriTec_Orders ")
		strSql.Append(" where id=" & id & " ")
		DbHelperSQL.ExecuteSql(strSql.ToString())
	End Sub


	Public Function GetModel(ByVal id As Integer) As MelriTec.Model.MelriTec_Orders Implements MelriTec.IDAL.IMelriTec_Orders.GetModel
		Dim strSql As New StringBuilder()
		strSql.Append("select ")
		strSql.Append(" id,receivedtime,orders,uid,pay,sumprice,dateandtime,issend,sendtime,isPay,Actualprice,Arrivaltime,Paytime,deleted,Message,name,tel,address,zip,Ip ")
		strSql.Append(" from MelriTec_Orders ")
		strSql.Append(" where id=" & id & " ")
        Dim model As New MelriTec.Model.MelriTec_Orders()
		Dim ds As DataSet = DbHelperSQL.Query(strSql.ToString())

		' Only row 0 is mapped; an id with no row gives Nothing, not an empty model.
		If ds.Tables(0).Rows.Count > 0 Then
			If ds.Tables(0).Rows(0)("id").ToString() <> "" Then
				model.id = Int32.Parse(ds.Tables(0).Rows(0)("id").ToString())
			End If
			' Each numeric or date column is parsed only when its text is non-empty; a NULL reads
			' as DBNull, whose ToString is empty, so the property keeps its default.
			If ds.Tables(0).Rows(0)("receivedtime").ToString() <> "" Then
				model.receivedtime = DateTime.Parse(ds.Tables(0).Rows(0)("receivedtime").ToString())
			End If
			model.orders = ds.Tables(0).Rows(0)("orders").ToString()
			If ds.Tables(0).Rows(0)("uid").ToString() <> "" Then
				model.uid = Integer.Parse(ds.Tables(0).Rows(0)("uid").ToString())
			End If
			model.pay = ds.Tables(0).Rows(0)("pay").ToString()
			If ds.Tables(0).Rows(0)("sumprice").ToString() <> "" Then
				' sumprice and Actualprice use Decimal.Parse, while uid, issend, isPay and Deleted
				' use Integer.Parse, which throws on text with a fraction such as 1.5.
				model.sumprice = Decimal.Parse(ds.Tables(0).Rows(0)("sumprice").ToString())
			End If
			If ds.Tables(0).Rows(0)("dateandtime").ToString() <> "" Then
				model.dateandtime = DateTime.Parse(ds.Tables(0).Rows(0)("dateandtime").ToString())
			End If
			If ds.Tables(0).Rows(0)("issend").ToString() <> "" Then
				model.issend = Integer.Parse(ds.Tables(0).Rows(0)("issend").ToString())
			End If
			If ds.Tables(0).Rows(0)("sendtime").ToString() <> "" Then
				model.sendtime = DateTime.Parse(ds.Tables(0).Rows(0)("sendtime").ToString())
			End If
			If ds.Tables(0).Rows(0)("isPay").ToString() <> "" Then
				model.isPay = Integer.Parse(ds.Tables(0).Rows(0)("isPay").ToString())
			End If
			If ds.Tables(0).Rows(0)("Actualprice").ToString() <> "" Then
				model.Actualprice = Decimal.Parse(ds.Tables(0).Rows(0)("Actualprice").ToString())
			End If
			If ds.Tables(0).Rows(0)("Arrivaltime").ToString() <> "" Then
				model.Arrivaltime = DateTime.Parse(ds.Tables(0).Rows(0)("Arrivaltime").ToString())
			End If
			If ds.Tables(0).Rows(0)("PayTime").ToString() <> "" Then
				model.PayTime = DateTime.Parse(ds.Tables(0).Rows(0)("PayTime").ToString())
			End If
			If ds.Tables(0).Rows(0)("Deleted").ToString() <> "" Then
				model.Deleted = Integer.Parse(ds.Tables(0).Rows(0)("Deleted").ToString())
			End If
			' Text columns are copied straight from ToString, so a NULL becomes an empty string
			' rather than Nothing.
			model.Message = ds.Tables(0).Rows(0)("Message").ToString()
			model.name = ds.Tables(0).Rows(0)("name").ToString()
			model.tel = ds.Tables(0).Rows(0)("tel").ToString()
			model.address = ds.Tables(0).Rows(0)("address").ToString()
			model.zip = ds.Tables(0).Rows(0)("zip").ToString()
			model.Ip = ds.Tables(0).Rows(0)("Ip").ToString()
			Return model
		Else
			Return Nothing
		End If
	End Function

	Public Function GetList(ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Orders.GetList
		Dim strSql As New StringBuilder()
		strSql.Append("select id,receivedtime,orders,uid,pay,sumprice,dateandtime,issend,sendtime,isPay,Actualprice,Arrivaltime,Paytime,deleted,Message,name,tel,address,zip,Ip ")
		strSql.Append(" FROM MelriTec_Orders ")
		' strWhere is appended after WHERE as given and must not be Nothing, since Trim runs on
		' it; a blank strWhere gives every row. For example, "uid=3" returns all orders of uid 3
		' as an unmapped DataSet.
		If strWhere.Trim() <> "" Then
			strSql.Append(" where " & strWhere)
		End If
		Return DbHelperSQL.Query(strSql.ToString())
	End Function

	Public Function GetList(ByVal PageSize As Integer, ByVal PageIndex As Integer, ByVal strOrder As String, ByVal strWhere As String) As DataSet Implements MelriTec.IDAL.IMelriTec_Orders.GetList
		Dim TableNames As String
		Dim Fields As String
		Dim OrderFields As String

		' Paging goes to DbHelperSQL.GetRecordByPage with this table, "id" as the order field and
		' all columns; PageSize, PageIndex, strOrder and strWhere pass through unchanged.
		TableNames = "MelriTec_Orders"
		OrderFields = "id"
		Fields = "* "
		Return DbHelperSQL.GetRecordByPage(TableNames, OrderFields, Fields, PageSize, PageIndex, strOrder, strWhere)
	End Function
#End Region

End Class
