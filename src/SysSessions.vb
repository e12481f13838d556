' Gives the web application typed, shared access to per-user values held through CtrlSession, so
' callers read and write properties instead of raw keys. Each member of the Sessions enum names
' one stored value, and every property passes its member to SetSessVal or GetSessVal, which turn
' it into a string key. Getters fall back to an empty string, zero or False when nothing is
' stored, so reading a value before it is set gives a blank instead of an error. The login_ group
' records the signed-in account, and the default_ group holds working values such as year, month
' and unit. IsLoggedIn works out sign-in state from default_UserSysNo.
Imports System.Web
Public Class SysSessions
	''' <summary>
	''' Member names double as storage keys through ToString, so renaming a member orphans whatever
	''' running sessions stored under the old name; reordering members changes nothing because the
	''' numeric values are never used.
	''' </summary>
	Public Enum Sessions
		login_Url ' 登入入口位置
		login_Alias ' 登入帳號
		login_Pwd ' 登入密碼

		login_UserSysNo ' 登入者流水號
		login_Level ' 登入帳號,員工層級
		login_UserAlias ' 登入帳號別名
		login_UserName ' 登入者,員工名
		login_UserID ' 登入者,身分證
		login_UserKind ' 登入帳號類別
		login_UserNo ' 登入者,員工編號
		login_empCode ' 登入者,人員代號
		login_TeamNo ' 登入員工所屬組別
		login_Group ' 登入員工所屬組別,英文別名
		login_UnitNo ' 處理人單位代碼
		LockDate ' User的帳號權限鎖，日期資料

		login_UnitName ' 處理人單位名

		default_Year ' 西元年
		default_Month ' 月份
		default_UserSysNo ' 流水號
		default_UserAlias ' 帳號別名
		default_UserName ' 員工名
		default_UserID ' 身分證號
		default_UserKind ' 帳號種類
		default_UserNo ' 員工編號
		default_empCode ' 人員代號
		default_TeamNo ' 所屬組別
		default_Level ' 帳號層級
		default_Group ' 所屬組別,英文別名

		Work_LoginUrl ' 登入['/Work/']入口位置
		default_UnitNo ' 單位代碼

		Default_AgentNo ' 廠商編號
		Default_AgentName ' 廠商名稱
		Default_BgtVer ' 預算版次
		default_UnitName ' 單位名

		_ShowCodeStyle ' 顯示-代號與描述
	End Enum

	''' <summary>
	''' Every setter goes through here; the key is the member's name, e.g. Sessions.login_Alias
	''' becomes "login_Alias".
	''' </summary>
	Private Shared Sub SetSessVal(ByVal e As Sessions, ByVal obj As Object)
		TM.Controller.CtrlSession.SetVal(e.ToString, obj)
	End Sub

	''' <summary>
	''' Returns Nothing when the key has never been set, which is the case every getter tests for
	''' before converting.
	''' </summary>
	Private Shared Function GetSessVal(ByVal e As Sessions) As Object
		Return TM.Controller.CtrlSession.GetVal(e.ToString)
	End Function

#Region "系統"

	'類別Property  Shared
	'***************************************************************
#Region "Login"
	'登入 Session
	Public Shared Property login_Url() As String
		Get '登入後的路徑
			' The returned Object is converted implicitly to the property type; a stored value of
			' an incompatible type raises a cast exception rather than falling back to the
			' default, and the same holds for every getter below.
			Dim obj As Object = GetSessVal(Sessions.login_Url)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_Url, value)
		End Set
	End Property
	''' <summary>
	''' String getters return String.Empty when absent, so an empty value and an unset one look the
	''' same to callers.
	''' </summary>
	Public Shared Property login_Alias() As String
		Get '登入別名
			Dim obj As Object = GetSessVal(Sessions.login_Alias)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_Alias, value)
		End Set
	End Property
	Public Shared Property login_Pwd() As String
		Get '登入密碼
			Dim obj As Object = GetSessVal(Sessions.login_Pwd)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_Pwd, value)
		End Set
	End Property
	''' <summary>
	''' Integer getters return 0 when absent, so a stored 0 cannot be told apart from an unset
	''' value.
	''' </summary>
	Public Shared Property login_UserSysNo() As Integer
		Get '登入者流水號
			Dim obj As Object = GetSessVal(Sessions.login_UserSysNo)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Integer)
			SetSessVal(Sessions.login_UserSysNo, value)
		End Set
	End Property
	Public Shared Property login_UserAlias() As String
		Get '登入帳號別名
			Dim obj As Object = GetSessVal(Sessions.login_UserAlias)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_UserAlias, value)
		End Set
	End Property
	Public Shared Property login_UserName() As String
		Get '登入者,員工名
			Dim obj As Object = GetSessVal(Sessions.login_UserName)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_UserName, value)
		End Set
	End Property
	Public Shared Property login_UserID() As String
		Get '登入者,身分證
			Dim obj As Object = GetSessVal(Sessions.login_UserID)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_UserID, value)
		End Set
	End Property
	Public Shared Property login_UserKind() As Integer
		Get '登入帳號類別
			Dim obj As Object = GetSessVal(Sessions.login_UserKind)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Integer)
			SetSessVal(Sessions.login_UserKind, value)
		End Set
	End Property
	Public Shared Property login_UserNo() As String
		Get '登入者,員工編號
			Dim obj As Object = GetSessVal(Sessions.login_UserNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_UserNo, value)
		End Set
	End Property
	Public Shared Property login_empCode() As String
		Get '登入者,人員代號
			Dim obj As Object = GetSessVal(Sessions.login_empCode)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_empCode, value)
		End Set
	End Property
	Public Shared Property login_TeamNo() As String
		Get '登入員工所屬組別
			Dim obj As Object = GetSessVal(Sessions.login_TeamNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_TeamNo, value)
		End Set
	End Property
	''' <summary>
	''' Typed Int16, so a wider value assigned here must fit -32768..32767 or the implicit
	''' conversion into the setter overflows.
	''' </summary>
	Public Shared Property login_Level() As Int16
		Get '登入員工層級
			Dim obj As Object = GetSessVal(Sessions.login_Level)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Int16)
			SetSessVal(Sessions.login_Level, value)
		End Set
	End Property
	Public Shared Property login_Group() As String
		Get '登入員工所屬組別ERM_Team.Group
			Dim obj As Object = GetSessVal(Sessions.login_Group)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_Group, value)
		End Set
	End Property
	Public Shared Property login_UnitNo() As String '處理人單位代碼 
		Get
			Dim obj As Object = GetSessVal(Sessions.login_UnitNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_UnitNo, value)
		End Set
	End Property
	Public Shared Property login_UnitName() As String '處理人單位名
		Get
			Dim obj As Object = GetSessVal(Sessions.login_UnitName)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.login_UnitName, value)
		End Set
	End Property

	''' <summary>
	''' Kept as plain text; nothing here parses or checks its format, so readers must interpret it
	''' themselves.
	''' </summary>
	Public Shared Property LockDate() As String 'User的帳號權限鎖 日期資料
		Get
			Dim obj As Object = GetSessVal(Sessions.LockDate)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.LockDate, value)
		End Set
	End Property
#End Region

#Region "default"
	''' <summary>
	''' Has no key of its own and shares the default_Year slot: the setter subtracts 1911 and the
	''' getter adds it back, e.g. setting 2000 stores 89, and reading 89 returns 2000.
	''' </summary>
	Public Shared Property default_FullYear() As Integer
		Get '西元年
			Dim yy As Integer = default_Year
			' An unset year reads as 0 here instead of 1911, so callers can still detect that no
			' year was chosen.
			If yy = 0 Then Return 0
			Return yy + 1911 ' 回傳西元年
		End Get
		Set(ByVal value As Integer)
			' Stores an Integer while default_Year stores an Int16; both getters convert on read,
			' so a value written through either setter reads back through either getter.
			SetSessVal(Sessions.default_Year, value - 1911) ' 系統統一紀錄為民國年
		End Set
	End Property
	''' <summary>
	''' Holds the year in the offset form that default_FullYear converts; writing here skips that
	''' conversion, so pass the already offset value, e.g. 89 rather than 2000.
	''' </summary>
	Public Shared Property default_Year() As Int16
		Get '年份
			Dim obj As Object = GetSessVal(Sessions.default_Year)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Int16)
			SetSessVal(Sessions.default_Year, value)
		End Set
	End Property
	Public Shared Property default_Month() As Int16
		Get '月份
			Dim obj As Object = GetSessVal(Sessions.default_Month)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Int16)
			' Values outside 1..12 are never stored; the previous month stays in place.
			If (value < 1 OrElse 12 < value) Then ' 如果不是 1~12
				' Writes to the current request's response, so this path needs
				' HttpContext.Current; Response.End then stops the request, and caller code after
				' the assignment does not run.
				HttpContext.Current.Response.Write("月份設定範圍為 1~12，不可大於或小於此範圍。") ' 顯示訊息
				HttpContext.Current.Response.End()
			Else
				SetSessVal(Sessions.default_Month, value)
			End If
		End Set
	End Property
	''' <summary>
	''' IsLoggedIn reads this value, so setting it to 0 makes that check report the session as
	''' signed out.
	''' </summary>
	Public Shared Property default_UserSysNo() As Integer
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UserSysNo)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Integer)
			SetSessVal(Sessions.default_UserSysNo, value)
		End Set
	End Property
	Public Shared Property default_UserAlias() As String '帳號
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UserAlias)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_UserAlias, value)
		End Set
	End Property
	Public Shared Property default_UserName() As String
		Get '員工名
			Dim obj As Object = GetSessVal(Sessions.default_UserName)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_UserName, value)
		End Set
	End Property
	Public Shared Property default_UserID() As String '身分證 
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UserID)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_UserID, value)
		End Set
	End Property
	Public Shared Property default_UserKind() As Integer '帳號類別
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UserKind)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Integer)
			SetSessVal(Sessions.default_UserKind, value)
		End Set
	End Property
	Public Shared Property default_UserNo() As String '員工編號
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UserNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_UserNo, value)
		End Set
	End Property
	Public Shared Property default_empCode() As String '人員代號
		Get
			Dim obj As Object = GetSessVal(Sessions.default_empCode)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_empCode, value)
		End Set
	End Property
	Public Shared Property default_TeamNo() As String '所屬組別
		Get
			Dim obj As Object = GetSessVal(Sessions.default_TeamNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_TeamNo, value)
		End Set
	End Property
	Public Shared Property default_Level() As Int16 '帳號層級
		Get
			Dim obj As Object = GetSessVal(Sessions.default_Level)
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As Int16)
			SetSessVal(Sessions.default_Level, value)
		End Set
	End Property
	Public Shared Property default_Group() As String '所屬組別 UserTeam.Group 
		Get
			Dim obj As Object = GetSessVal(Sessions.default_Group)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_Group, value)
		End Set
	End Property

	'---------------------正式------------------
	Public Shared Property Work_LoginUrl() As String
		Get '登入['/Work/']入口位置-Session 
			Dim obj As Object = GetSessVal(Sessions.Work_LoginUrl)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.Work_LoginUrl, value)
		End Set
	End Property
	Public Shared Property default_UnitNo() As String '單位代碼
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UnitNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_UnitNo, value)
		End Set
	End Property

	Public Shared Property Default_AgentNo() As String
		Get ' 廠商編號
			Dim obj As Object = GetSessVal(Sessions.Default_AgentNo)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.Default_AgentNo, value)
		End Set
	End Property

	Public Shared Property Default_AgentName() As String
		Get ' 廠商名稱
			Dim obj As Object = GetSessVal(Sessions.Default_AgentName)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.Default_AgentName, value)
		End Set
	End Property

	Public Shared Property Default_BgtVer() As String '預算版次
		Get '預設值
			Dim obj As Object = GetSessVal(Sessions.Default_BgtVer)
			' Unlike the other String getters, an absent budget version reads as "0", because the
			' literal 0 is converted to String.
			If Not obj Is Nothing Then Return obj Else Return 0
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.Default_BgtVer, value)
		End Set
	End Property

	Public Shared Property default_UnitName() As String ' 單位名
		Get
			Dim obj As Object = GetSessVal(Sessions.default_UnitName)
			If Not obj Is Nothing Then Return obj Else Return String.Empty
		End Get
		Set(ByVal value As String)
			SetSessVal(Sessions.default_UnitName, value)
		End Set
	End Property

	''' <summary>
	''' Absent means False, so the code-and-description display stays off until something sets it to
	''' True.
	''' </summary>
	Public Shared Property _ShowCodeStyle() As Boolean ' 顯示-代號與描述
		Get
			Dim obj As Object = GetSessVal(Sessions._ShowCodeStyle)
			If Not obj Is Nothing Then Return obj Else Return False
		End Get
		Set(ByVal value As Boolean)
			SetSessVal(Sessions._ShowCodeStyle, value)
		End Set
	End Property

#End Region

	Public Shared ReadOnly Property IsLoggedIn() As Boolean
		Get
			' Sign-in is judged only by default_UserSysNo being positive; login_UserSysNo is not
			' consulted, so a session with only the login_ values filled reads as not logged in,
			' and a value that is 0, negative or unset all give False.
			If Info.SysSessions.default_UserSysNo > 0 Then Return True
			Return False
		End Get
	End Property

#End Region

End Class

   ''' <summary>
   ''' Stands outside SysSessions, and none of that class's members read it.
   ''' </summary>
   Public Enum SysConnectionStrings
       SqlDbConnStr ' 資料庫連結字符
   End Enum
