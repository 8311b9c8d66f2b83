' Shared helpers for a calendar program built on the Xtreme calendar control and a main form
' reached through FrmMain.Instance. InitCalendarFile opens or creates a calendar file. It checks
' the file's version and stores the result in gCurrentVersion, which ActualReminder later reads to
' switch reminders on or off. The other helpers move selection in ListViews after edits, detect
' edited form controls, and quote values as SQL literals. The rest enable or hide menus, the
' toolbar and the tray icon, and build colours and small bitmaps for calendar entries.
Option Compare Text
Option Explicit On
Imports SELRABEX
Imports XtremeCalendarControl

Partial Module [Global]

    ''' <summary>
    ''' pMsg has two roles: when it is "True", failures are shown in a message box; otherwise pMsg
    ''' receives the failure text. On success pMsg is left unchanged. The path is joined to the file
    ''' name without a separator, so a caller-supplied path must already end with one. Returns True
    ''' only when the file ends up open and RightVersionDatabase accepts it.
    ''' </summary>
    Public Function InitCalendarFile(ByVal pCalendarFile As String, Optional ByVal pCalendarPath As String = Nothing, Optional ByRef pMsg As String = "True", Optional ByVal pSetCalendar As Boolean = False) As Boolean
        Try
            ' Taken before the provider is replaced: True only on the first call, when no provider
            ' existed yet.
            Dim IsInit As Boolean = IsNothing(gCalendarData)
            pCalendarPath = IIf(IsNothing(pCalendarPath), DecodePath(Nothing), pCalendarPath)
            ' Any calendar open from an earlier call is closed before the control is given the new
            ' provider.
            If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen Then gCalendarData.Close()
            FrmMain.Instance.CalendarControl.SetDataProvider(cConnCreateMDB & pCalendarPath & pCalendarFile)
            gCalendarData = FrmMain.Instance.CalendarControl.DataProvider

            ' An existing file is opened; otherwise a new one is created, but only if the folder
            ' exists. If neither happens, IsOpen stays False and the error branch below runs.
            If System.IO.File.Exists(pCalendarPath & pCalendarFile) Then
                gCalendarData.Open()
            Else
                If System.IO.Directory.Exists(pCalendarPath) Then gCalendarData.Create()
            End If

            Dim xRet As Boolean = gCalendarData.IsOpen
            If xRet Then
                AddNewTab(pCalendarPath & pCalendarFile)
                ' Once the tab is added, xRet switches from "is open" to "has an acceptable
                ' version". gCurrentVersion keeps that result for ActualReminder.
                xRet = RightVersionDatabase(pCalendarFile, pCalendarPath)
                gCurrentVersion = xRet

                If xRet Then
                    ' Only on request is the chosen file and folder saved as user values, so other
                    ' callers can open a calendar without changing that stored setting.
                    If pSetCalendar Then
                        RegisterUserValue(CStr(18), pCalendarFile, True, True)
                        RegisterUserValue(CStr(19), pCalendarPath, True, True)
                    End If
                    ' Colours are pushed to the calendar with the second flag True on the first
                    ' initialisation or when running interactively.
                    AttributeColorFromConfigToCalendar(False, IsInit Or pMsg = "True")
                Else
                    If pMsg = "True" Then
                        MsgBox( _
                                Translation.TranslateText(493, "Kalendář ""#"" používá novější aplikace a proto není přístupný!", Nothing).Replace("#", pCalendarFile.Replace(".MDB", "")), _
                                MsgBoxStyle.Exclamation, Translation.gExclamation _
                        )
                    Else
                        pMsg = Translation.TranslateText(493, "Kalendář ""#"" používá novější aplikace a proto není přístupný!", Nothing).Replace("#", pCalendarFile.Replace(".MDB", ""))
                    End If
                End If

            Else
                ' The same file check picks the message: an existing file that would not open gets
                ' message 490, and a file that could not be created gets message 203. IIf
                ' evaluates both translations, but only the chosen one is used.
                If pMsg = "True" Then
                    MsgBox( _
                            IIf(System.IO.File.Exists(pCalendarPath & pCalendarFile), _
                                Translation.TranslateText(490, "Kalendář ""#"" není přístupný!", Nothing).Replace("#", pCalendarFile.Replace(".MDB", "")), _
                                Translation.TranslateText(203, "Nový kalendář nelze založit!", Nothing) _
                             ), MsgBoxStyle.Exclamation, Translation.gExclamation _
                    )
                Else
                    pMsg = IIf(System.IO.File.Exists(pCalendarPath & pCalendarFile), _
                               Translation.TranslateText(490, "Kalendář ""#"" není přístupný!", Nothing).Replace("#", pCalendarFile.Replace(".MDB", "")), _
                               Translation.TranslateText(203, "Nový kalendář nelze založit!", Nothing) _
                            )
                End If
            End If
            Return xRet

        Catch ex As Exception
            ' After an exception gCalendarData may already point at the new provider even though
            ' False is returned.
            AlertError(ex, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When the focused item is missing or not selected, only the first selected item is cleared;
    ''' otherwise the focused item loses focus. The first row is then selected and focused, but not
    ''' scrolled into view, unlike SelectLastRecord.
    ''' </summary>
    Public Sub SelectFirstRecord(ByVal pTab As ListView)
        If IsNothing(pTab.FocusedItem) OrElse pTab.FocusedItem.Index <= -1 OrElse Not pTab.Items(pTab.FocusedItem.Index).Selected Then
            If pTab.SelectedItems.Count > 0 Then pTab.SelectedItems.Item(0).Selected = False
        Else
            pTab.Items(pTab.FocusedItem.Index).Focused = False
        End If

        If pTab.Items.Count > 0 Then
            With pTab.Items(0)
                .Selected = True
                .Focused = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' pPoz must be a valid index; no range check is made here.
    ''' </summary>
    Public Sub SelectCurrentRecord(ByVal pTab As ListView, ByVal pPoz As Integer)
        With pTab.Items(pPoz)
            .Selected = True
            .Focused = True
            .EnsureVisible()
        End With
    End Sub

    Public Sub SelectLastRecord(ByRef pTab As ListView)
        If IsNothing(pTab.FocusedItem) OrElse pTab.FocusedItem.Index <= -1 OrElse Not pTab.Items(pTab.FocusedItem.Index).Selected Then
            If pTab.SelectedItems.Count > 0 Then pTab.SelectedItems.Item(0).Selected = False
        Else
            pTab.Items(pTab.FocusedItem.Index).Focused = False
        End If

        If pTab.Items.Count > 0 Then
            With pTab.Items(pTab.Items.Count - 1)
                .Selected = True
                .Focused = True
                .EnsureVisible()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Removes only the ListView row; no stored data is touched here. The first selected row is
    ''' preferred, and the focused row is used only when nothing is selected.
    ''' </summary>
    Public Sub DeleteRecord(ByVal pTab As ListView)
        Dim xPoz As Integer = -1
        If pTab.SelectedItems.Count > 0 Then
            xPoz = pTab.SelectedItems.Item(0).Index
        ElseIf Not IsNothing(pTab.FocusedItem) Then
            xPoz = pTab.FocusedItem.Index
        End If

        If xPoz > -1 Then
            pTab.Items(xPoz).Remove()
            ' The next row slides into the freed index and takes the selection. If the last row
            ' was removed, the new last row is selected instead: with 5 rows, deleting index 4
            ' leaves 4 rows, 4 > 4 fails, and index 3 is selected.
            If pTab.Items.Count > xPoz Then
                With pTab.Items(xPoz)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            ElseIf pTab.Items.Count > 0 Then
                With pTab.Items(pTab.Items.Count - 1)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            End If
            ' Gives keyboard focus back to the list so the new selection is active.
            pTab.Select()
        End If
    End Sub

    ''' <summary>
    ''' These set pChanged when a control differs from the value its form stored in its Tag: the
    ''' text, the check state, the ImageComboBox value, the date as an OA date, or a radio button
    ''' as 1/0. They never set it back to False.
    ''' </summary>
    Public Sub ControlChangedItem(ByVal pControl As Control, ByRef pChanged As Boolean)
        ' Compared exactly, so a change of case alone also counts.
        If Not pControl.Text.Equals(pControl.Tag) Then pChanged = True
    End Sub

    Public Sub ControlChangedChbItem(ByVal pControl As CheckBox, ByRef pChanged As Boolean)
        If pControl.CheckState <> pControl.Tag Then pChanged = True
    End Sub

    Public Sub ControlChangedComboItem(ByVal pControl As FormLibrary.ImageComboBox, ByRef pChanged As Boolean)
        If pControl.MySelectedIndex <> pControl.Tag Then pChanged = True
    End Sub

    Public Sub ControlChangedDateItem(ByVal pControl As DateTimePicker, ByRef pChanged As Boolean)
        ' The whole OA date is compared, fraction included, so a change of time alone also sets
        ' pChanged.
        If pControl.Value.ToOADate <> pControl.Tag Then pChanged = True
    End Sub

    Public Sub ControlChangedRbtItem(ByVal pControl As RadioButton, ByRef pChanged As Boolean)
        ' IIf returns an Object, so this comparison with Tag is late-bound; Tag must hold 1 or 0.
        If IIf(pControl.Checked, 1, 0) <> pControl.Tag Then pChanged = True
    End Sub

    ''' <summary>
    ''' The comma is turned into a dot so Val, which reads only dots, can parse either form; Val
    ''' stops at the first character it cannot read. The value is rounded and formatted with
    ''' pDecimals places (Left keeps "0.00" for 2, up to five places). Any comma from formatting
    ''' becomes pDecimalPoint before the string is converted to Double. For "3,456" with 2 decimals:
    ''' Val gives 3.456, rounding gives 3.46, and the format gives "3.46".
    ''' </summary>
    Public Function GetNumItem(ByVal pItem As String, Optional ByVal pDecimalPoint As String = ".", Optional ByVal pDecimals As Integer = 0) As Double
        Return Replace(Format(Math.Round(Val(Replace(pItem, ",", ".")), pDecimals), IIf(pDecimals = 0, "0", Left("0.00000", 2 + pDecimals))), ",", pDecimalPoint)
    End Function

    ''' <summary>
    ''' Builds a quoted date literal for SQL text. DBNull, and any value Format cannot handle,
    ''' becomes the unquoted word null.
    ''' </summary>
    Public Function GetDateValue(ByVal pItem As Object) As String
        Try
            If IsDBNull(pItem) Then
                Return "null"
            Else
                Return "'" & Format(pItem, "yyyy/MM/dd") & "'"
            End If
        Catch ex As Exception
            Return "null"
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDateValue, but the time to the second is kept, on a 24-hour clock.
    ''' </summary>
    Public Function GetDateTimeValue(ByVal pItem As Object) As String
        Try
            If IsDBNull(pItem) Then
                Return "null"
            Else
                Return "'" & Format(pItem, "yyyy/MM/dd HH:mm:ss") & "'"
            End If
        Catch ex As Exception
            Return "null"
        End Try
    End Function

    ''' <summary>
    ''' Wraps the value in pRetezec and doubles any pRetezec inside it, as SQL quoting needs. For
    ''' example, O'Neil becomes 'O''Neil'. DBNull or a failed conversion gives an empty quoted
    ''' string. With an empty pRetezec, the text is returned as it is.
    ''' </summary>
    Public Function GetStrValue(ByVal pItem As Object, Optional ByVal pRetezec As String = "'") As String
        Try
            If IsDBNull(pItem) Then
                Return pRetezec & pRetezec
            Else
                Dim xRet As String = pItem
                If pRetezec <> "" AndAlso InStr(xRet, pRetezec) > 0 Then xRet = xRet.Replace(pRetezec, pRetezec & pRetezec)
                Return pRetezec & xRet & pRetezec
            End If
        Catch ex As Exception
            Return pRetezec & pRetezec
        End Try
    End Function

    Public Function GetNumValue(ByVal pItem As Object, Optional ByVal pDecimal As Integer = 0) As String
        Try
            If IsDBNull(pItem) Then
                GetNumValue = "0"
            Else
                ' With decimals, the number is formatted with exactly pDecimal places, up to ten.
                ' With zero decimals, the value is taken as it is, unrounded.
                GetNumValue = IIf(pDecimal = 0, pItem, Format(pItem, Left("0.0000000000", 2 + pDecimal)))
            End If
        Catch ex As Exception
            GetNumValue = "0"
        End Try
        ' Commas become dots, whether from the culture's decimal mark or from the value itself, so
        ' "1,5" is returned as "1.5".
        Return Replace(GetNumValue, ",", ".")
    End Function

    ''' <summary>
    ''' Makes the control's reminder state follow gCurrentVersion, so reminders run only for a
    ''' calendar whose version was accepted. Each Enable call is made only when the state would
    ''' actually change.
    ''' </summary>
    Public Sub ActualReminder()
        With FrmMain.Instance
            If gCurrentVersion Then
                If Not .CalendarControl.IsRemindersEnabled() Then
                    .CalendarControl.EnableReminders(True)
                End If
            Else
                If .CalendarControl.IsRemindersEnabled() Then
                    .CalendarControl.EnableReminders(False)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' With pNewSetting, the tray icon's visibility comes from stored user value 61 (shown only
    ''' when it equals 1), and the form and its show/hide menu text follow pVisible. Without it, the
    ''' call acts as a toggle: the icon is forced visible, and the form flips state based on the
    ''' current menu text. Both tray menu items are enabled or disabled by pMenuEnable in either
    ''' case.
    ''' </summary>
    Public Sub SettingTrayBar(Optional ByVal pNewSetting As Boolean = True, Optional ByVal pVisible As Boolean = True, Optional ByVal pMenuEnable As Boolean = True)
        With FrmMain.Instance
            If pNewSetting Then
                .TrayBar.Text = FrmMain.Instance.Tag & IIf(False, "." & CStr(0), "")
                .TrayBar.Visible = (RegisterUserValue(CStr(61), Nothing, False, True) = 1)
                .Visible = pVisible
                If pVisible Then
                    .mnuShowHideApp.Text = Translation.gTrayBarHide
                Else
                    .mnuShowHideApp.Text = Translation.gTrayBarShow
                End If
            Else
                .TrayBar.Visible = True
                ' The menu text is the only record of whether the form is hidden, so it must stay
                ' in step with Visible.
                If .mnuShowHideApp.Text = Translation.gTrayBarShow Then
                    .mnuShowHideApp.Text = Translation.gTrayBarHide
                    .Visible = True
                Else
                    .mnuShowHideApp.Text = Translation.gTrayBarShow
                    .Visible = False
                End If
            End If
            .mnuShowHideApp.Enabled = pMenuEnable
            .mnuCloseApp.Enabled = pMenuEnable
        End With
    End Sub

    ''' <summary>
    ''' With pReminder, only the two reminder commands change. Otherwise, the Calendar, Events and
    ''' Tools drop-downs, the whole Reminders menu and the toolbar are switched. The listed
    ''' exception items and every other top-level menu keep their current state. The calendar view
    ''' and right panel are hidden when pEnabled is False.
    ''' </summary>
    Public Sub ChangeMenuToolbar(ByVal pEnabled As Boolean, Optional ByVal pReminder As Boolean = False)
        With FrmMain.Instance
            If pReminder Then
                .mnuRemindersActual.Enabled = pEnabled
                .mnuQuickRemindersActual.Enabled = pEnabled
            Else
                ' Every top-level item must be a ToolStripMenuItem, or this loop throws
                ' InvalidCastException.
                For Each fMenu As ToolStripMenuItem In .MainMenu.Items
                    Select Case fMenu.Name
                        Case .mnuCalendar.Name
                            For Each fsMenu As ToolStripItem In fMenu.DropDownItems
                                If fsMenu.Name <> .mnuCalendarSelect.Name AndAlso _
                                   fsMenu.Name <> .mnuRefresh.Name Then fsMenu.Enabled = pEnabled
                            Next
                        Case .mnuEvents.Name
                            For Each fsMenu As ToolStripItem In fMenu.DropDownItems
                                If fsMenu.Name <> .mnuEventType.Name Then fsMenu.Enabled = pEnabled
                            Next
                        Case .mnuReminders.Name
                            fMenu.Enabled = pEnabled
                        Case .mnuTools.Name
                            For Each fsMenu As ToolStripItem In fMenu.DropDownItems
                                If fsMenu.Name <> .mnuStart.Name AndAlso _
                                   fsMenu.Name <> .mnuLanguage.Name AndAlso _
                                    fsMenu.Name <> .mnuNavigationPane.Name AndAlso _
                                    fsMenu.Name <> .mnuToolBar.Name AndAlso _
                                    fsMenu.Name <> .mnuStatusBar.Name Then _
                                    fsMenu.Enabled = pEnabled
                            Next
                        Case Else
                    End Select
                Next
                For Each fToolBar As ToolStripItem In .ToolBar.Items
                    If fToolBar.Name <> .tbrCalendarSelect.Name AndAlso _
                       fToolBar.Name <> .tbrRefresh.Name Then fToolBar.Enabled = pEnabled
                Next
                .CalendarControl.Visible = pEnabled
                .PanelRight.Visible = pEnabled
            End If
        End With
    End Sub

    Public Function QuestionOptional(ByVal pText As String, ByVal pID As Integer, Optional ByVal pDefaultKey As Byte = 2) As Boolean
        ' A stored value of 0 for pID means "don't ask again", and the answer is taken as Yes
        ' without showing anything. Only a Yes answer with the repeat box cleared is remembered; a
        ' No is never stored, so that question keeps being asked.
        QuestionOptional = (RegisterUserValue(CStr(pID), Nothing, False, True) = 0)
        If Not QuestionOptional Then
            With New FrmQuestionOptional
                .LlbQuestion.Text = pText
                ' The default button choice reaches the dialog through its Tag.
                .Tag = pDefaultKey

                QuestionOptional = (.ShowDialog() = Windows.Forms.DialogResult.Yes)
                If QuestionOptional AndAlso Not .ChbRepeatQuestion.Checked Then RegisterUserValue(CStr(pID), CStr(0), True, True)
            End With
        End If
    End Function

    ''' <summary>
    ''' Indexes 1 to 10 select fixed pastel colours; any other index gives white.
    ''' </summary>
    Public Function GetRgbColorAttribute(ByVal pIndex As Integer) As Color
        Select Case pIndex
            Case 1
                Return System.Drawing.Color.FromArgb(255, 148, 132)
            Case 2
                Return System.Drawing.Color.FromArgb(132, 156, 231)
            Case 3
                Return System.Drawing.Color.FromArgb(165, 222, 99)
            Case 4
                Return System.Drawing.Color.FromArgb(231, 231, 214)
            Case 5
                Return System.Drawing.Color.FromArgb(255, 181, 115)
            Case 6
                Return System.Drawing.Color.FromArgb(132, 239, 247)
            Case 7
                Return System.Drawing.Color.FromArgb(214, 206, 132)
            Case 8
                Return System.Drawing.Color.FromArgb(198, 165, 247)
            Case 9
                Return System.Drawing.Color.FromArgb(165, 206, 198)
            Case 10
                Return System.Drawing.Color.FromArgb(255, 231, 115)
            Case Else
                Return System.Drawing.Color.FromArgb(255, 255, 255)
        End Select
    End Function

    ''' <summary>
    ''' A label colour is looked up only when pActualBackColor is 1 and an attribute is given. A
    ''' missing label gives Transparent. The stored colour is byte-swapped by GetBgrRgbColor with
    ''' pFirst 0, so no leading hex digits are dropped before the swap.
    ''' </summary>
    Public Function GetEventAttributeColor(ByVal pActualBackColor As Byte, ByVal pAttribute As Integer) As Color
        If pActualBackColor = 1 AndAlso pAttribute > 0 Then 'barva z atributu
            Dim xList As CalendarEventLabels = FrmMain.Instance.CalendarControl.DataProvider.LabelList()
            Dim xLabel As CalendarEventLabel = xList.Find(pAttribute)
            If IsNothing(xLabel) Then
                Return System.Drawing.Color.Transparent
            Else
                Return System.Drawing.Color.FromArgb(GetBgrRgbColor(CInt(xLabel.Color), 0))
            End If
        End If
    End Function

    Private Function GetRgbColorType(ByVal pIndex As Integer) As Color
        Select Case pIndex
            Case 2
                Return System.Drawing.Color.FromArgb(cTrialPeriodFirst, 61, 255)
            Case 3
                Return System.Drawing.Color.FromArgb(127, 49, 86)
            Case Else
                Return System.Drawing.Color.FromArgb(255, 255, 255)
        End Select
    End Function

    ''' <summary>
    ''' Returns a 16×16 swatch. Type 1 is drawn as diagonal hatching in the type-2 colour over a
    ''' transparent background. Other types are drawn solid, so any type except 2 and 3 comes out
    ''' white.
    ''' </summary>
    Public Function GetEventTypeImage(ByVal pType As Integer) As Bitmap
        Dim xBitmap As New Bitmap(16, 16)
        With System.Drawing.Graphics.FromImage(xBitmap)
            If pType = 1 Then
                .FillRectangle(New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LightUpwardDiagonal, _
                                                                       GetRgbColorType(2), _
                                                                       System.Drawing.Color.Transparent _
                               ), New Rectangle(0, 0, 16, 16) _
                )
            Else
                .FillRectangle(New SolidBrush(GetRgbColorType(pType)), New Rectangle(0, 0, 16, 16))
            End If
        End With
        Return xBitmap
    End Function

    ''' <summary>
    ''' Indexes 1 to 14 select fixed colours; any other index, 0 included, gives the same blue.
    ''' </summary>
    Public Function GetRgbCalendarBackColor(ByVal pIndex As Integer) As Color
        Select Case pIndex
            Case 1
                Return System.Drawing.Color.FromArgb(114, 164, 90) 'zelena
            Case 2
                Return System.Drawing.Color.FromArgb(190, 104, 134) 'cervena
            Case 3
                Return System.Drawing.Color.FromArgb(145, 153, 164) 'seda
            Case 4
                Return System.Drawing.Color.FromArgb(90, 164, 164) 'modra
            Case 5
                Return System.Drawing.Color.FromArgb(113, 113, 205) 'fialova
            Case 6
                Return System.Drawing.Color.FromArgb(92, 166, 116) 'zelena
            Case 7
                Return System.Drawing.Color.FromArgb(193, 105, 105) 'cervena
            Case 8
                Return System.Drawing.Color.FromArgb(157, 157, 87) 'seda
            Case 9
                Return System.Drawing.Color.FromArgb(140, 110, 200) 'modra
            Case 10
                Return System.Drawing.Color.FromArgb(169, 143, 93) 'fialova
            Case 11
                Return System.Drawing.Color.FromArgb(90, 164, 140) 'sytne zelena
            Case 12
                Return System.Drawing.Color.FromArgb(97, 151, 177) 'svetle modra
            Case 13
                Return System.Drawing.Color.FromArgb(204, 181, 10) 'oranzova
            Case 14
                Return System.Drawing.Color.FromArgb(105, 133, 189) 'modra

            Case Else
                Return System.Drawing.Color.FromArgb(93, 140, 201)
        End Select
    End Function

    Public Function GetImageItem(ByVal pColor As Color, Optional ByVal pSize As Integer = 16) As Bitmap
        Dim xBitmap As New Bitmap(pSize, pSize)
        With System.Drawing.Graphics.FromImage(xBitmap)
            .FillRectangle(New SolidBrush(pColor), New Rectangle(0, 0, pSize, pSize))
        End With
        Return xBitmap
    End Function

    ''' <summary>
    ''' The fill starts at y = 1, so the top pixel row of the new bitmap stays unpainted and
    ''' transparent.
    ''' </summary>
    Public Function GetCalendarBackColorImage(ByVal pColor As Integer) As Bitmap
        Dim xBitmap As New Bitmap(16, cLimitToEnd)
        With System.Drawing.Graphics.FromImage(xBitmap)
            .FillRectangle(New SolidBrush(GetRgbCalendarBackColor(pColor)), New Rectangle(0, 1, 16, cLimitToEnd))
        End With
        Return xBitmap
    End Function

    Public Function GetBgrCalendarBackColor(ByVal pIndex As Integer) As Integer
        ' Color.Name of a colour built from an ARGB integer is its eight hex digits, lower case,
        ' such as "ff72a45a" for index 1. Substring(2) drops the alpha digits, leaving "72a45a".
        Dim xRgb As String = System.Drawing.Color.FromArgb(GetRgbCalendarBackColor(pIndex).ToArgb()).Name.Substring(2)
        ' Swaps the red and blue pairs, giving "5aa472" for index 1, which is parsed as hex into
        ' the BGR integer.
        xRgb = (xRgb.Substring(4, 2) & xRgb.Substring(2, 2) & xRgb.Substring(0, 2))
        Return Convert.ToInt32(xRgb, 16)
    End Function

    ''' <summary>
    ''' pFirst is how many leading hex digits to drop, 2 by default to remove the alpha byte. The
    ''' rest is zero-padded or cut to six digits, and its outer byte pairs are swapped. For example,
    ''' &amp;HFF112233 becomes "112233", then "332211", and the result is &amp;H332211.
    ''' </summary>
    Public Function GetBgrRgbColor(ByVal pBgrRgb As Integer, Optional ByVal pFirst As Byte = 2) As Integer
        Dim xRgb As String = Right("000000" & Hex(pBgrRgb).Substring(pFirst), 6)
        xRgb = (xRgb.Substring(4, 2) & xRgb.Substring(2, 2) & xRgb.Substring(0, 2))
        Return Convert.ToInt32(xRgb, 16)
    End Function

    ''' <summary>
    ''' Refreshes the current calendar only while gReviewCalendar is False, then sets the flag.
    ''' Repeated calls do nothing more until the flag is cleared again.
    ''' </summary>
    Public Sub ReConnect()
        If Not gReviewCalendar Then
            FrmMain.Instance.RefreshActualCalendar(True, False)
        End If
        gReviewCalendar = True
    End Sub

End Module
