''' <summary>
''' Does ASP.NET's part for SysSessions: two requests on one session, the first setting the
''' name=value arguments, the second printing every property.
''' </summary>
Module Example
	Sub Main(ByVal args As String())
		Console.OutputEncoding = New Text.UTF8Encoding(False)
		Dim session As New HttpSessionStateContainer("example", New SessionStateItemCollection(),
			New HttpStaticObjectsCollection(), 20, True, HttpCookieMode.UseCookies, SessionStateMode.InProc, False)
		Dim sessions As New SysSessions()

		NewRequest(session)
		For Each arg As String In args
			Dim pair As String() = arg.Split({"="c}, 2)
			CallByName(sessions, pair(0), CallType.Let, pair(1))
		Next
		Console.WriteLine()

		NewRequest(session)
		For Each p As Reflection.PropertyInfo In GetType(SysSessions).GetProperties()
			Console.WriteLine(p.Name & "=" & CallByName(sessions, p.Name, CallType.Get))
		Next
	End Sub

	Private Sub NewRequest(ByVal session As HttpSessionStateContainer)
		HttpContext.Current = New HttpContext(New HttpRequest("", "http://localhost/", ""), New HttpResponse(Console.Out))
		SessionStateUtility.AddHttpSessionStateToContext(HttpContext.Current, session)
	End Sub
End Module
