Namespace Global.TM.Controller
	''' <summary>
	''' Keeps values in the current request's session, each under its own key.
	''' </summary>
	Public Class CtrlSession
		Public Shared Sub SetVal(ByVal key As String, ByVal obj As Object)
			HttpContext.Current.Session(key) = obj
		End Sub

		Public Shared Function GetVal(ByVal key As String) As Object
			Return HttpContext.Current.Session(key)
		End Function
	End Class
End Namespace
