Imports System.Windows.Forms

Imports FormLibrary.Coding
Imports FormLibrary.Control
Imports FormLibrary.CoreMeduza
Imports FormLibrary.CorporateID

Partial Public Class FrmMain
	Inherits System.Windows.Forms.Form

	Private Sub mnuContextHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextHelp.Click
		If sender.Enabled Then
			Dim lFrm As New Form
			lFrm.Icon = gHelpIcon
			Help.ShowHelp(lFrm, gHelpFile, "start.htm")
		End If
	End Sub

	Private Sub FrmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Try
			If AppStarted Then
				Dim lConfirm As Boolean
				lConfirm = True
				If ExistOpenEvent() Then
					Dim answer As Object
					answer = LoadConfig(120, False, "VALUES.CFG")
					If answer = 0 Then
						Select Case MsgBox(TranslateText(400, "Máte otevřené události! Přejete si tyto události uložit?", Nothing), vbYesNoCancel, gExclamation)
							Case vbYes
								CloseOpenedEvents(0, True)
							Case vbNo
							Case vbCancel
								lConfirm = False
						End Select
					ElseIf answer = 1 Then
						CloseOpenedEvents(0, True)
					End If
				End If
				If lConfirm Then
					If (IsActiveCalendar(False, True) AndAlso RegisterUserValue(CStr(70), Nothing, False, True) = 1) Then
						TrayBar.Visible = False
						ShowReminders(True, True)
						TrayBar.Visible = True
					End If
				Else
					e.Cancel = True
				End If
			End If
		Catch eError As Exception
			AlertError(eError, Nothing)
		End Try
	End Sub

	Private Sub FrmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Try
			If AppStarted Then
				If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen Then gCalendarData.Close()
				If Not IsNothing(gMDBreport) AndAlso gMDBreport.State = ConnectionState.Open Then gMDBreport.Dispose()
				If Not IsNothing(gMDBconfig) AndAlso gMDBconfig.State = ConnectionState.Open Then gMDBconfig.Close()
			End If
		Catch eError As Exception
			AlertError(eError, Nothing)
		End Try
	End Sub

	Private Function TrialLicence(ByRef pAppUser As String, ByRef pAppVersion As String, ByRef pRegisterNumber As String, ByRef pSerialNumber As String) As Boolean
		'CALNORA+
		pRegisterNumber = ShowWord(CStr(LoadConfig(108, False, "VALUES.CFG")), 5)
		pSerialNumber = RegisterControlValue("Handler", Nothing)
		pAppVersion = ShowWord(CStr(LoadConfig(109, False, "VALUES.CFG")), 6)
		pAppUser = CStr(RegisterUserValue(CStr(60), Nothing, False, False))
		Return IsTrial(pRegisterNumber, pSerialNumber)
		'CALNORA-
	End Function


	Public Function FreeWin(Optional ByVal pAbout As Boolean = False, Optional ByVal pLinkActivate As Boolean = True) As Boolean
		'CALNORA+
		Dim lOk As Boolean = True

		gTimerControlTrialPeriod.Stop()
		ControlTrialLicence()

		Dim lRegistrationCodeCrm As String
		Dim lSerialNumberCrm As String
		Dim lAppVersionCrm As String
		Dim lAppUserCrm As String
		Dim lTrial As Boolean = TrialLicence(lAppUserCrm, lAppVersionCrm, lRegistrationCodeCrm, lSerialNumberCrm)
		Dim lFirstDate As Integer = CInt(CLng(ShowWord(CStr(LoadConfig(111, False, "VALUES.CFG")), 5)) - 953)
		Dim lLastDate As Integer = CInt(CLng(ShowWord(CStr(LoadConfig(112, False, "VALUES.CFG")), 6)))
		Dim lDayCount As Integer
		lDayCount = Math.Max(-1, Math.Min(40, LoadConfig(116, False, "VALUES.CFG")))

		Dim lActualDate As Integer = CInt(Now().Date.ToOADate)

		If Load2Config(19, False, "VALUES2.CFG") < lActualDate - 30 Then
			Save2Config(18, False, "VALUES2.CFG")
			Save2Config(19, lActualDate, "VALUES2.CFG")
		End If

		If (pAbout Or Not Load2Config(18, False, "VALUES2.CFG")) Then
			FrmFreeWin = New FrmFreeWin
			With FrmFreeWin
				If pAbout Then .TopMost = False
				.ShowDialog()
			End With
			FrmFreeWin = Nothing
		End If

		gTimerControlTrialPeriod.Start()

		Return lOk
		'CALNORA-
	End Function

	'CALNORA+
	'CALNORA-

	Private Function ExistOpenEvent() As Boolean
		Dim lReturn As Boolean = False
		Dim lI As Integer

		For lI = 0 To CountNewEvents
			If Not IsNothing(FrmNewEvent(lI)) AndAlso FrmNewEvent(lI).Visible AndAlso FrmNewEvent(lI).IsNewEvent Then
				lReturn = True
				Exit For
			End If
		Next lI

		For lI = 0 To CountEditEvents
			If Not IsNothing(FrmEditEvent(lI)) AndAlso FrmEditEvent(lI).Visible Then
				lReturn = True
				Exit For
			End If
		Next lI

		Return lReturn
	End Function

	Public Sub AutorunTrayBar(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim lTrayBar As Boolean
		lTrayBar = RegisterUserValue(CStr(61), Nothing, False, True) = 1

		If lTrayBar Then
			RegisterUserValue(CStr(61), CStr(0), True, True)
			SettingTrayBar(True, True, True)
			RegisterUserValue(CStr(61), CStr(1), True, True)
			If WindowState = FormWindowState.Minimized Then
				SettingTrayBar(True, False, True)
			Else
				SettingTrayBar(True, True, True)
			End If
		End If

		Icon = gActualIcon
		gTimerTrayBar.Stop()
	End Sub

	Private Sub FrmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		Try
			If AppId AndAlso Not IsStartEndTrial(True) Then
				Visible = Not AutomatStart
				If RegisterUserValue(CStr(61), Nothing, False, True) = 1 Then
					If StartWinState = 1 Then
						SettingTrayBar(True, False, True)
					Else
						SettingTrayBar(True, True, True)
					End If
				End If
				AddHandler gTimerTrayBar.Tick, AddressOf AutorunTrayBar
				gTimerTrayBar.Interval = 500
				gTimerTrayBar.Start()
				AppId = False
			End If
		Catch eError As Exception
			AlertError(eError, Nothing)
		End Try
	End Sub
End Class
