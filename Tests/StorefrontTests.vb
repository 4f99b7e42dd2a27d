Imports Xunit

<Collection("Site")>
Public Class StorefrontTests
	Private ReadOnly site As SiteFixture

	Public Sub New(ByVal site As SiteFixture)
		Me.site = site
	End Sub

	<Fact>
	Public Sub SignInChecksThePasswordAndKeepsTheUser()
		Dim visitor As Browser = site.NewBrowser()
		Assert.Equal("0", visitor.Post("ashx/login.ashx", "userName", "admin", "userPwd", "wrong"))
		Assert.Equal("1", visitor.Post("ashx/login.ashx", "userName", "ADMIN", "userPwd", "admin123"))
	End Sub

End Class
