Imports System.Diagnostics
Imports System.IO
Imports System.Web.UI.WebControls
Imports Xunit

''' <summary>
''' A fresh database made from web/App_Data/MelriTec.sql, reached through the BLL as the pages reach it.
''' </summary>
Public Class DatabaseFixture
	''' <summary>
	''' Makes one throwaway database: a GUID-named folder under the temp path, the repository root
	''' found by walking up to the folder holding serve.sh, and sqlite3 loading
	''' web/App_Data/MelriTec.sql into MelriTec.db there.
	''' </summary>
	Public Sub New()
		Dim dir As String = Path.Combine(Path.GetTempPath(), "melritec-db-" & Guid.NewGuid().ToString("N"))
		Directory.CreateDirectory(dir)
		Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
		' At the filesystem root GetDirectoryName returns Nothing and Path.Combine then throws, so
		' a missing serve.sh ends in an exception rather than an endless loop.
		Do Until File.Exists(Path.Combine(repo, "serve.sh"))
			repo = Path.GetDirectoryName(repo)
		Loop
		' Both paths sit in single quotes inside the bash -c argument, so neither may contain a
		' single quote.
		Dim info As New ProcessStartInfo("bash", "-c ""sqlite3 '" & Path.Combine(dir, "MelriTec.db") & "' < '" & Path.Combine(repo, "web", "App_Data", "MelriTec.sql") & "'""") With {.UseShellExecute = False}
		Process.Start(info).WaitForExit()
		' DataDirectory is set before the class constructors below run, so anything they read from
		' it already sees the new folder.
		AppDomain.CurrentDomain.SetData("DataDirectory", dir)
		' Outside a web host, Mono's System.Web swaps the configuration system out once HttpRuntime
		' is touched, so the classes that keep a setting read theirs first.
		For Each t As Type In GetType(MelriTec.DALFactory.DataCache).Assembly.GetTypes().Concat({GetType(MelriTec.Common.AccessDb.DbHelperSQL)})
			Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle)
		Next
	End Sub
End Class

''' <summary>
''' xUnit shares one DatabaseFixture across every class in this collection and runs those classes
''' one after another, so tests must remove rows that other tests count.
''' </summary>
<CollectionDefinition("Database")>
Public Class DatabaseCollection
	Implements ICollectionFixture(Of DatabaseFixture)
End Class

<Collection("Database")>
Public Class DataLayerTests

	<Fact>
	Public Sub DalFactoryBuildsEachDalClassFromTheDalSettingAndTheBllReachesIt()
		Assert.IsType(Of MelriTec.OleDbDAL.MelriTec_users)(MelriTec.DALFactory.MelriTec_users.DataAccess.CreateMelriTec_users())
		Assert.IsType(Of MelriTec.OleDbDAL.MelriTec_Config)(MelriTec.DALFactory.MelriTec_Config.DataAccess.CreateMelriTec_Config())
		Assert.IsType(Of MelriTec.OleDbDAL.PageController)(MelriTec.DALFactory.PageController.DataAccess.CreatePageController())
		Assert.IsType(Of MelriTec.OleDbDAL.View_Product)(MelriTec.DALFactory.View_Product.DataAccess.CreateView_Product())
		Assert.True(New MelriTec.BLL.MelriTec_Config().Exists())
		Assert.Equal("default", New MelriTec.BLL.MelriTec_Style().GetModel(1).templates)
	End Sub

	<Fact>
	Public Sub ModelRoundTripsWithAQuoteAndADate()
		Dim bll As New MelriTec.BLL.MelriTec_Guestbook()
		Dim stamp As New DateTime(2024, 5, 1, 13, 45, 10)
		bll.Add(New MelriTec.Model.MelriTec_Guestbook() With {.Cid = "3", .proid = 7, .uid = -1, .nickname = "O'Brien", .title = "t", .Content = "it's", .dateandtime = stamp, .Ip = "127.0.0.1", .Re_Content = ""})
		' GetList takes a raw where clause, so the quote is doubled here by hand; ordering by id
		' descending picks the newest match.
		Dim id As Integer = bll.GetList("nickname='O''Brien' order by id desc").Tables(0).Rows(0)("id")
		Dim model As MelriTec.Model.MelriTec_Guestbook = bll.GetModel(id)
		Assert.Equal("it's", model.Content)
		Assert.Equal(stamp, model.dateandtime)
		model.Re_Content = "thanks, O'Brien"
		bll.Update(model)
		Assert.Equal("thanks, O'Brien", bll.GetModel(id).Re_Content)
		bll.Delete(id)
		Assert.False(bll.Exists(id))
	End Sub

	<Fact>
	Public Sub TimeOnlyDateIsKeptAsJetKeepsIt()
		Dim bll As New MelriTec.BLL.MelriTec_Orders()
		' CDate of a bare time gives midnight on 1 January 0001, but the value is expected back as
		' 30 December 1899, the zero of the OLE Automation date scale; a full date returns
		' unchanged.
		bll.Add(New MelriTec.Model.MelriTec_Orders() With {.orders = "T-time", .uid = 5, .PayTime = CDate("00:00:00"), .dateandtime = New DateTime(2024, 1, 2)})
		Dim id As Integer = bll.GetList("orders='T-time'").Tables(0).Rows(0)("id")
		Assert.Equal(New DateTime(1899, 12, 30), bll.GetModel(id).PayTime)
		Assert.Equal(New DateTime(2024, 1, 2), bll.GetModel(id).dateandtime)
	End Sub

	<Fact>
	Public Sub ConfigGetModelTakesTheHighestId()
		Dim bll As New MelriTec.BLL.MelriTec_Config()
		' GetModel with no id returns the highest-id row; the extra row is deleted afterwards so
		' the seeded "MelriTec" row is current again for other tests.
		MelriTec.Common.AccessDb.DbHelperSQL.ExecuteSql("insert into MelriTec_Config (sitename, StyleID) values ('Newer', 1)")
		Assert.Equal("Newer", bll.GetModel().sitename)
		MelriTec.Common.AccessDb.DbHelperSQL.ExecuteSql("delete from MelriTec_Config where sitename='Newer'")
		Assert.Equal("MelriTec", bll.GetModel().sitename)
	End Sub

	<Fact>
	Public Sub PageControllerBindsPageTwoThroughTopNotInTop()
		Dim bll As New MelriTec.BLL.MelriTec_Pay()
		' Twelve rows sorted by sort, ten to a page: page one is pay1 to pay10, so page two is
		' pay11 and pay12, and Field keeps just two columns.
		For i As Integer = 1 To 12
			bll.Add(New MelriTec.Model.MelriTec_Pay() With {.pay = "pay" & i, .sort = i})
		Next
		Dim pager As New MelriTec.Web.PageController() With {.tblname = "MelriTec_Pay", .tlfname = "id", .order_str = " sort,id desc", .wheresql = "pay like 'pay%'", .pagesize = 10, .pagenow = 2, .Field = "id,pay"}
		Dim rep As New Repeater()
		pager.PageBindRep(rep)
		Dim rows As DataTable = CType(rep.DataSource, DataSet).Tables(0)
		Assert.Equal(2, rows.Rows.Count)
		Assert.Equal(2, rows.Columns.Count)
		Assert.Equal("pay11", rows.Rows(0)("pay"))
		Assert.Equal("pay12", rows.Rows(1)("pay"))
	End Sub

	<Fact>
	Public Sub CategoryPathMatchFindsASubCategoryAndSortDeletesByWhere()
		Dim category As New MelriTec.BLL.MelriTec_Category()
		category.Add(New MelriTec.Model.MelriTec_Category() With {.Name = "Sub", .fid = 41, .Path = "41|42", .Depth = 2, .ColumnNums = 5, .display = 1, .Dateandtime = Now})
		' Bars around both the path and the id make ids match whole: '|41|42|' matches '%|41|%'
		' but not '%|4|%'. Sort's Delete also takes a where clause, so only the cid 42 row goes.
		Assert.Equal(1, category.GetList("'|' + path + '|' like '%|41|%'").Tables(0).Rows.Count)
		Assert.Equal(0, category.GetList("'|' + path + '|' like '%|4|%'").Tables(0).Rows.Count)
		Dim sort As New MelriTec.BLL.MelriTec_Sort()
		sort.Add(New MelriTec.Model.MelriTec_Sort() With {.cid = 42, .proid = 9})
		sort.Add(New MelriTec.Model.MelriTec_Sort() With {.cid = 43, .proid = 9})
		sort.Delete("proid=9 and cid=42")
		Assert.Equal(1, sort.GetList("proid=9").Tables(0).Rows.Count)
	End Sub

End Class
