''' <summary>
''' Tests SysSessions against a real ASP.NET session. Each test first calls NewRequest, which sets
''' HttpContext.Current to a request holding a fresh in-process session, and only then sets and
''' reads SysSessions properties. The tests then check the properties themselves, the raw session,
''' or the text the response wrote. A new session per test keeps values from one test out of the
''' next.
''' </summary>
Public Class SysSessionsTests
	' Builds a request as ASP.NET does, with a new session, and returns what its response writes.
	Private Shared Function NewRequest() As StringWriter
		Dim output As New StringWriter()
		' The response writes into output, so the caller can check any text written to the current
		' response.
		HttpContext.Current = New HttpContext(New HttpRequest("", "http://localhost/", ""), New HttpResponse(output))
		' The session starts with no items, so every property starts unset, which the
		' default-value assertions depend on.
		SessionStateUtility.AddHttpSessionStateToContext(HttpContext.Current, New HttpSessionStateContainer("test",
			New SessionStateItemCollection(), New HttpStaticObjectsCollection(), 20, True,
			HttpCookieMode.UseCookies, SessionStateMode.InProc, False))
		Return output
	End Function

	<Fact>
	Public Sub LoginDetailsReadBackAndUnsetOnesAreEmpty()
		NewRequest()
		' An unset login value reads as an empty string or zero rather than Nothing.
		Assert.Equal("", SysSessions.login_Alias)
		Assert.Equal(0, SysSessions.login_UserSysNo)
		Assert.Equal(0S, SysSessions.login_Level)
		SysSessions.login_Alias = "amy"
		SysSessions.login_UserSysNo = 7
		SysSessions.login_Level = 3S
		SysSessions.LockDate = "2026/12/16"
		Assert.Equal("amy", SysSessions.login_Alias)
		Assert.Equal(7, SysSessions.login_UserSysNo)
		Assert.Equal(3S, SysSessions.login_Level)
		Assert.Equal("2026/12/16", SysSessions.LockDate)
		Assert.Equal("", SysSessions.login_UserName)
	End Sub

	<Fact>
	Public Sub WorkingDefaultsReadBackAndUnsetOnesHaveTheirOwnDefaults()
		NewRequest()
		' Some unset working values have their own defaults: Default_BgtVer reads "0" where a
		' login string reads "".
		Assert.Equal("0", SysSessions.Default_BgtVer)
		Assert.False(SysSessions._ShowCodeStyle)
		Assert.Equal(0, SysSessions.default_UserSysNo)
		SysSessions.Work_LoginUrl = "/Work/"
		SysSessions.Default_AgentNo = "A01"
		SysSessions.Default_BgtVer = "2"
		SysSessions._ShowCodeStyle = True
		SysSessions.default_UserKind = 4
		Assert.Equal("/Work/", SysSessions.Work_LoginUrl)
		Assert.Equal("A01", SysSessions.Default_AgentNo)
		Assert.Equal("2", SysSessions.Default_BgtVer)
		Assert.True(SysSessions._ShowCodeStyle)
		Assert.Equal(4, SysSessions.default_UserKind)
	End Sub

	<Fact>
	Public Sub EachValueStandsInTheSessionUnderItsMembersName()
		NewRequest()
		SysSessions.login_Alias = "amy"
		' The session key is the member's name exactly as spelled, so code reading the session
		' directly sees the same value.
		Assert.Equal("amy", HttpContext.Current.Session("login_Alias"))
	End Sub

	<Fact>
	Public Sub FullYearIsTheGregorianViewOfDefaultYear()
		NewRequest()
		Assert.Equal(0, SysSessions.default_FullYear)
		SysSessions.default_FullYear = 2000
		' Setting 2000 stores default_Year as 89, an offset of 1911, and default_FullYear then
		' reads 2000 again.
		Assert.Equal(89S, SysSessions.default_Year)
		Assert.Equal(2000, SysSessions.default_FullYear)
	End Sub

	<Fact>
	Public Sub MonthOutsideOneToTwelveWritesTheMessageAndKeepsTheOldMonth()
		Dim output As StringWriter = NewRequest()
		SysSessions.default_Month = 12S
		Assert.Equal(12S, SysSessions.default_Month)
		For Each month As Short In {13S, 0S}
			SysSessions.default_Month = month
			Assert.Equal(12S, SysSessions.default_Month)
		Next
		' Only the two out-of-range months write the message, back to back; setting 12 writes
		' nothing.
		Assert.Equal(String.Concat(Enumerable.Repeat("月份設定範圍為 1~12，不可大於或小於此範圍。", 2)), output.ToString())
	End Sub

	<Fact>
	Public Sub SignedInOnlyOnceDefaultUserSysNoIsAboveZero()
		NewRequest()
		SysSessions.login_UserSysNo = 5
		' login_UserSysNo alone does not count; IsLoggedIn follows default_UserSysNo.
		Assert.False(SysSessions.IsLoggedIn)
		SysSessions.default_UserSysNo = 5
		Assert.True(SysSessions.IsLoggedIn)
	End Sub
End Class
