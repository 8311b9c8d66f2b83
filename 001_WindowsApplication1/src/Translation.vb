' Localizes the user interface and holds the shared state for it: the active language code, file
' paths and translated strings that other code reads from this module. Texts are looked up by
' numeric id in per-language files by TranslateText, which returns the passed-in text when no
' entry is found. SetTranslation checks a requested language against the language menu, rebuilds
' the shared strings, picks the help file and web addresses, points the calendar control at its
' language resource and then calls MainTranslation to relabel the main form. GetDefaultLanguage
' reads an install-time language code from the registry.
Imports System.Text
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Globalization
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports XtremeCalendarControl
Imports System.Runtime.InteropServices
Imports Microsoft
Imports Microsoft.Win32
Imports JRO
Imports ADODB
Imports System.Web
Imports System.Data.OleDb

Module Translation

    Public Const cCopyright As String = "Copyright © 2008 - 2017 Jan Novak"
    Public Const cDefaultLanguage As String = "en"

    Public gActualLanguage As String
    Public gMainCalendar
    ''' <summary>
    ''' Both paths are built once, when the module is first used. gLocalPath must stay declared
    ''' above gTranslationsPath because field initializers run in declaration order, and the second
    ''' one is built from the first.
    ''' </summary>
    Public gLocalPath As String = Application.StartupPath & "\"
    Public gTranslationsPath As String = gLocalPath & "Translations\"
    Public gHelpFile As String
    Public gApplicationLink As String
    Public gDomain As String
    Public gDonation As String
    Public gTranslation As String

    Public Const cMainCalendar As String = "OBECNY"
    Public Const cDayOrganizerID As String = "O"
    ''' <summary>
    ''' These marker strings do not change with the language. Their localized display forms are
    ''' gBlankText and gFillText, which SetTranslation fills.
    ''' </summary>
    Public Const cBlankText As String = "[B-E-Z---T-E-X-T-U]"
    Public Const cFillText As String = "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"
    ''' <summary>
    ''' These strings stay Nothing until SetTranslation runs, and each is rebuilt whenever the
    ''' language changes.
    ''' </summary>
    Public gNoRegistrateLicense As String
    Public gNoActivateApplication As String
    Public gTrayBarShow As String
    Public gTrayBarHide As String
    Public gBlankText As String
    Public gFillText As String
    Public gEverything As String
    Public gNoneDefinition As String
    Public gLicenceSingle As String
    Public gLicenceMulti As String

    'Register
    Public gSave As String

    'Common
    Public gInformation As String
    Public gExclamation As String
    Public gError As String

    ''' <summary>
    ''' Looks for one fixed vendor subkey under HKLM\Software, read-only. If it exists, its
    ''' InstallLanguage value is returned; otherwise the result is cDefaultLanguage.
    ''' </summary>
    Public Function GetDefaultLanguage() As String
        Dim bolDownloadFound As Boolean = False

        Dim regHKLM As RegistryKey
        regHKLM = Registry.LocalMachine
        regHKLM = regHKLM.OpenSubKey("Software", False)
        ' Subkey names are compared one by one instead of opening the key directly, so an absent
        ' key just leaves bolDownloadFound False.
        For Each regHKLMItem As String In regHKLM.GetSubKeyNames
            If regHKLMItem = "BRARAVEL DayOrganizer" Then
                bolDownloadFound = True
                Exit For
            End If
        Next
        If bolDownloadFound = True Then
            regHKLM = regHKLM.OpenSubKey("BRARAVEL DayOrganizer", False)
        End If

        ' Only a two-character value is accepted. For example, "de" is returned, while a missing
        ' value (read as "", length 0) or a longer code falls back to "en".
        If bolDownloadFound = True AndAlso regHKLM.GetValue("InstallLanguage", "").ToString.Length = 2 Then
            Return regHKLM.GetValue("InstallLanguage", "")
        Else
            Return cDefaultLanguage
        End If

    End Function

    ''' <summary>
    ''' pPoz is the entry id and pText is the fallback returned when the file or entry is absent.
    ''' pActualLanguage overrides the current gActualLanguage for one lookup.
    ''' </summary>
    Public Function TranslateText(ByVal pPoz As Integer, ByVal pText As String, Optional ByVal pActualLanguage As String = Nothing) As String
        If IsNothing(pActualLanguage) Then
            pActualLanguage = gActualLanguage
        End If
        Dim strChangeText As String = pText
        ' For example, language "de" gives Translations\language-de.lng under the startup folder.
        Dim strFileName As String = gTranslationsPath & "language-" & pActualLanguage & ".lng"
        If File.Exists(strFileName) Then
            Using oRead As New Microsoft.VisualBasic.FileIO.TextFieldParser(strFileName, System.Text.Encoding.UTF8)
                oRead.TextFieldType = FieldType.FixedWidth
                ' Each line is split at a fixed width: the first five characters are the id and
                ' the rest of the line (-1) is the text. A line "00042xyz" gives rows(0)="00042",
                ' which Val turns into 42, and rows(1)="xyz".
                oRead.SetFieldWidths(5, -1)
                ' The file is reopened and scanned from the top on every call, and the first line
                ' whose id matches wins.
                Do While Not oRead.EndOfData
                    Dim rows As String() = oRead.ReadFields()
                    If Val(rows(0)) = pPoz Then
                        strChangeText = rows(1).Trim
                        Exit Do
                    End If
                Loop
            End Using
        End If

        ' Line-break markers are expanded in the fallback text as well as in file text, so callers
        ' may pass "<br>" in either.
        strChangeText = strChangeText.Replace("<br>", vbNewLine)

        Return strChangeText

    End Function

    ''' <summary>
    ''' pSetLanguage False rebuilds only the strings and labels. True also cleans the window title,
    ''' saves the choice and refreshes the dependent lists and status.
    ''' </summary>
    Public Sub SetTranslation(ByVal pActualLanguage As String, Optional ByVal pSetLanguage As Boolean = True)
        Try
            If pSetLanguage Then
                With FrmMain.Instance
                    ' The title suffixes must be stripped while gNoRegistrateLicense and
                    ' gNoActivateApplication still hold the old language's text. Once they are
                    ' reassigned below, the old suffixes could no longer be matched and would stay
                    ' in the title.
                    .Text = .Text.Replace(gNoRegistrateLicense, "")
                    .Text = .Text.Replace(gNoActivateApplication, "")
                End With
            End If

            ' Clearing first lets the check below tell whether any menu item matched.
            gActualLanguage = Nothing
            For Each _item As ToolStripMenuItem In FrmMain.Instance.mnuLanguage.DropDownItems
                ' A language counts as valid only if a language menu item carries it as its Tag.
                ' Any other code, including Nothing, falls back to the default, and that fallback
                ' is written to config entry 118.
                If _item.Tag = pActualLanguage Then
                    gActualLanguage = pActualLanguage
                    Exit For
                End If
            Next
            If IsNothing(gActualLanguage) Then
                gActualLanguage = cDefaultLanguage
                SaveConfig(118, gActualLanguage, "VALUES.CFG")
            End If

            ' These must come after gActualLanguage is settled, because TranslateText uses it when
            ' no language is passed.
            gNoRegistrateLicense = " - " & TranslateText(87, "neregistrovaná licence")
            gNoActivateApplication = " - " & TranslateText(88, "neaktivovaná aplikace")
            gTrayBarShow = TranslateText(89, "Zobrazit")
            gTrayBarHide = TranslateText(42, "Skrýt")
            gBlankText = "[ " & TranslateText(91, "B E Z   T E X T U") & " ]"
            gFillText = "[ " & TranslateText(92, "L I B O V O L N Ý   T E X T") & " ]"
            gEverything = "[ " & TranslateText(93, "V Š E") & " ]"
            gNoneDefinition = "[ " & TranslateText(413, "B E Z   D E F I N I C E") & " ]"
            gLicenceSingle = ModifyLicenceType(TranslateText(94, "licence pro 1 uživatele"), 1)
            gLicenceMulti = "(" & TranslateText(95, "licence pro neomezený počet uživatelů") & ")"

            gSave = TranslateText(97, "Uložení")

            gInformation = TranslateText(98, "Informace")
            gExclamation = TranslateText(99, "Upozornění")
            gError = TranslateText(100, "Chyba")

            ' "cz" and "sk" share the Czech help file and the base web paths. Every other code
            ' gets the English help file and paths suffixed with the language code, so "de"
            ' produces paths ending in "day-organizer-de/...".
            If gActualLanguage = "cz" OrElse gActualLanguage = "sk" Then
                gHelpFile = gLocalPath & "HELP_CZ.CHM"
                gApplicationLink = "www.planner-software.example"
                gDomain = "http://www.planner-software.example"
                gDonation = "http://www.planner-software.example/day-organizer/?action=donation"
                gTranslation = "http://www.planner-software.example/day-organizer/?action=contact"
            Else
                gHelpFile = gLocalPath & "HELP_EN.CHM"
                gApplicationLink = "www.planner-software.example"
                gDomain = "http://www.planner-software.example"
                gDonation = "http://www.planner-software.example/day-organizer-" & gActualLanguage & "/?action=donation"
                gTranslation = "http://www.planner-software.example/day-organizer-" & gActualLanguage & "/?action=contact"
            End If

            'set selected language
            For Each _menu As ToolStripMenuItem In FrmMain.Instance.mnuLanguage.DropDownItems
                ' Exactly the item whose Tag equals the chosen language is checked, and all others
                ' are cleared. This also covers the case where the default was substituted.
                _menu.Checked = (_menu.Tag = gActualLanguage)
            Next

            Dim objGlobalSettings As ICalendarGlobalSettings
            ' The calendar control's global settings are given a per-language resource DLL path,
            ' for example Translations\Calendar.Resource-de.dll.
            objGlobalSettings = New CalendarGlobalSettings()

            Dim resourceFile As String = gTranslationsPath & "Calendar.Resource-" & gActualLanguage & ".dll"
            objGlobalSettings.ResourceFile = resourceFile

            ' Form labels are relabeled only after every shared string and gActualLanguage are
            ' final.
            MainTranslation()

            If pSetLanguage Then
                SaveConfig(118, gActualLanguage, "VALUES.CFG")

                ' These three refreshes get Nothing, and they run after the language is saved, so
                ' they read the new strings.
                InsertActualTypes(Nothing)
                InsertActualAttributes(Nothing)
                InsertActualReminders(Nothing)

                With FrmMain.Instance
                    Dim strActWeek As String = ShowWord(LoadConfig(108, False, "VALUES.CFG"), 5)
                    Dim strActDate As String = ShowWord(LoadConfig(107, False, "VALUES.CFG"), 5)

                    ' When stored user value 61 equals 1, the tray menu item shows the hide label.
                    ' Otherwise it keeps its current text.
                    If RegisterUserValue(61, Nothing, False, True) = 1 Then
                        .mnuShowHideApp.Text = gTrayBarHide
                    End If

                End With

                ' Week number and status bar are redrawn last, after all texts are updated.
                ActualWeekNumber()
                SetStatusBar(-1)
            End If
        Catch ex As Exception
            ' Any failure during the switch is reported through AlertError and is not rethrown, so
            ' the form may keep a mix of old and new texts.
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns translated text to the main form's menus, toolbar tooltips and navigation label. It
    ''' uses the current gActualLanguage, so SetTranslation calls it after choosing the language.
    ''' </summary>
    Public Sub MainTranslation()
        Try
            With FrmMain.Instance


                .DatePicker.TextTodayButton = TranslateText(386, "Dnes")


                .mnuNewEvent.Text = TranslateText(1, "Nová událost")
                .mnuInsertEvent.Text = TranslateText(2, "Vložit událost")
                .mnuInsertEventPeriod.Text = TranslateText(492, "Vložit událost (doba z kopie)")
                .mnuEditEvent.Text = TranslateText(3, "Oprava")
                .mnuCopyEvent.Text = TranslateText(4, "Kopírovat")
                .mnuPriviewEvent.Text = TranslateText(5, "Náhled tisku")
                .mnuPrintEvent.Text = TranslateText(6, "Tisk")
                .mnuDeleteEvent.Text = TranslateText(7, "Smazat")
                ' In menu text an ampersand marks the access key. These context-menu entries reuse
                ' the main-menu ids but strip the ampersand, so one translation serves both
                ' places.
                .mnuQuickRemindersAll.Text = TranslateText(26, "&Vše").Replace("&", "")
                .mnuQuickRemindersActual.Text = TranslateText(27, "&Aktuální").Replace("&", "")
                .mnuCloseApp.Text = TranslateText(43, "Ukončit")

                ' One id backs one text, and several controls share an id. For example, 12 labels
                ' both mnuWeek and mnuWeekShow, so changing that entry affects every control that
                ' uses it.
                .mnuUndo.Text = TranslateText(462, "&Zpět")
                .mnuRedo.Text = TranslateText(463, "O&dvolat zpět")
                .mnuCut.Text = TranslateText(464, "Vyjmo&ut")
                .mnuCopy.Text = TranslateText(472, "&Kopírovat")
                .mnuPaste.Text = TranslateText(465, "Vl&ožit")
                .mnuSelectAll.Text = TranslateText(466, "Vybr&at vše")
                .mnuMakeUCase.Text = TranslateText(473, "Převod na &velká písmena")
                .mnuMakeLCase.Text = TranslateText(474, "Převod na &malá písmena")

                .mnuSetEventType.Text = TranslateText(238, "&Druh").Replace("&", "")
                .mnuSetEventAttribute.Text = TranslateText(239, "&Vlastnost").Replace("&", "")

                .mnuSmallMonthlyCalendar.Text = TranslateText(447, "Malý měsíční kalendář")
                .mnu1month.Text = TranslateText(448, "1 měsíc")
                .mnu2months.Text = TranslateText(449, "2 měsíce")
                .mnu3months.Text = TranslateText(450, "3 měsíce")

                .mnuCalendarSelectShow.Text = TranslateText(14, "&Výběr kalendáře").Replace("&", "")
                .mnuWeekShow.Text = TranslateText(12, "&Týden").Replace("&", "")

                .mnuAnalogClock.Text = TranslateText(475, "Analogové hodiny")
                .mnuSecondHand.Text = TranslateText(476, "Vteřinová ručička")
                .mnuSizeAnalogClock.Text = TranslateText(477, "Velikost")
                .mnuBigAnalogClock.Text = TranslateText(478, "Velké")
                .mnuSmallAnalogClock.Text = TranslateText(479, "Malé")
                .mnuColorAnalogClock.Text = TranslateText(480, "&Barva").Replace("&", "")
                .mnuControlText.Text = TranslateText(481, "Černá")
                .mnuGrayText.Text = TranslateText(482, "Šedá")

                .mnuCalendar.Text = TranslateText(8, "&Kalendář")
                .mnuChangeView.Text = TranslateText(9, "&Změna náhledu")
                .mnuDay.Text = TranslateText(10, "&Den")
                .mnuWorkWeek.Text = TranslateText(11, "&Pracovní týden")
                .mnuWeek.Text = TranslateText(12, "&Týden")
                .mnuMonth.Text = TranslateText(13, "&Měsíc")
                .mnuCalendarSelect.Text = TranslateText(14, "&Výběr kalendáře")
                .mnuRefresh.Text = TranslateText(15, "&Aktualizovat")
                .mnuCalendarPrintOptions.Text = TranslateText(16, "Vzhled &stránky")
                .mnuCalendarPrintPriview.Text = TranslateText(17, "Ná&hled tisku aktuálního zobrazení")
                .mnuCalendarPrint.Text = TranslateText(18, "&Tisk aktuálního zobrazení")
                .mnuGoToDate.Text = TranslateText(438, "&Přejít na datum ...")
                .mnuSetting.Text = TranslateText(19, "&Nastavení")

                .mnuEvents.Text = TranslateText(20, "&Událost")
                .mnuTimePeriod.Text = TranslateText(244, "Časová &perioda")
                ' The result of NumberToCross is expected to hold a "#" placeholder. Replacing it
                ' with 5, 15 or 30 lets the single entry 59 label all three interval items.
                .mnu5min.Text = NumberToCross(TranslateText(59, "5 minut")).Replace("#", 5)
                .mnu15min.Text = NumberToCross(TranslateText(59, "5 minut")).Replace("#", 15)
                .mnu30min.Text = NumberToCross(TranslateText(59, "5 minut")).Replace("#", 30)
                ' The hour item builds its label by putting a literal "1 " in front of the
                ' translated unit word, instead of using a placeholder.
                .mnu1hour.Text = "1 " & TranslateText(64, "hodina")
                .mnuEventType.Text = TranslateText(21, "&Druhy")
                .mnuEventAttribute.Text = TranslateText(22, "&Vlastnosti")
                .mnuLocations.Text = TranslateText(23, "&Místa konání")
                .mnuFind.Text = TranslateText(24, "&Hledání událostí")
                .mnuEventSetting.Text = TranslateText(19, "&Nastavení")

                .mnuReminders.Text = TranslateText(25, "&Připomenutí")
                .mnuRemindersAll.Text = TranslateText(26, "&Vše")
                .mnuRemindersActual.Text = TranslateText(27, "&Aktuální")
                .mnuRemindersPeriod.Text = TranslateText(28, "&Období")
                .mnuRemindersSetting.Text = TranslateText(19, "&Nastavení")

                .mnuTools.Text = TranslateText(29, "&Nástroje")
                .mnuStart.Text = TranslateText(30, "&Spouštění aplikace")
                .mnuBackupCalendar.Text = TranslateText(31, "&Zálohování kalendáře")
                .mnuCompressionCalendar.Text = TranslateText(32, "&Komprimace kalendáře")
                .mnuRestoreCalendar.Text = TranslateText(451, "&Obnova kalendáře")

                .mnuLanguage.Text = TranslateText(90, "&Jazyk")

                .mnuNavigationPane.Text = TranslateText(467, "Panel &navigace")
                .mnuLeft.Text = TranslateText(468, "&Vlevo")
                .mnuRight.Text = TranslateText(469, "Vprav&o")

                .mnuToolBar.Text = TranslateText(37, "&Panel nástrojů")
                .mnuStatusBar.Text = TranslateText(38, "St&avový řádek")

                .mnuHelp.Text = TranslateText(39, "Nápově&da")
                .mnuContextHelp.Text = TranslateText(39, "Nápově&da")
                .mnuUpdate.Text = TranslateText(40, "Zkontrolovat &aktualizace")
                .mnuAbout.Text = TranslateText(41, "&O aplikaci ...")

                'toolbar
                .tbrDay.ToolTipText = TranslateText(10, "&Den").Replace("&", "")
                ' Toolbar tooltips reuse the menu ids and strip the ampersand, so the access-key
                ' marker does not appear in the tooltip. Ids 110 to 113 and 130 are separate,
                ' longer tooltip-only texts.
                .tbrWorkWeek.ToolTipText = TranslateText(11, "&Pracovní týden").Replace("&", "")
                .tbrWeek.ToolTipText = TranslateText(12, "&Týden").Replace("&", "")
                .tbrMonth.ToolTipText = TranslateText(13, "&Měsíc").Replace("&", "")
                .tbrCalendarSelect.ToolTipText = TranslateText(14, "&Výběr kalendáře").Replace("&", "")
                .tbrRefresh.ToolTipText = TranslateText(110, "Aktualizovat kalendář")
                .tbrCalendarPrintOptions.ToolTipText = TranslateText(111, "Vzhled stránky kalendáře")
                .tbrCalendarPrintPriview.ToolTipText = TranslateText(112, "Náhled tisku aktuálního zobrazení kalendáře")
                .tbrCalendarPrint.ToolTipText = TranslateText(113, "Tisk aktuálního zobrazení kalendáře")
                .tbrFind.ToolTipText = TranslateText(24, "&Hledání událostí").Replace("&", "")
                .tbrReminders.ToolTipText = TranslateText(130, "Připomenutí událostí")
                .tbrBackupCalendar.ToolTipText = TranslateText(31, "&Zálohování kalendáře").Replace("&", "")

                'navigation panel
                .LblActualCalendar.Text = TranslateText(14, "&Výběr kalendáře") & Colon()

            End With
        Catch ex As Exception
            ' Errors are reported and not rethrown, so labels set before the failure keep their
            ' new text.
            AlertError(ex, Nothing)
        End Try
    End Sub

End Module
