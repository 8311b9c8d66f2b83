' Collects shared helpers for error reporting, ODBC access, encoding of configuration values, and
' loading reminders and calendars into list controls. Every database call goes through SelectODBC
' or CommandODBC, which retry once with a reopened connection and then let a third failure reach
' the caller. HideWord and ShowWord are inverse transforms and must be called with the same
' constant. LoadReminder, SaveAddition, LoadAddition and ChooseDefaultCalendar work on the
' Reminders2 and Addition tables through gMDBconfig. AlertError logs a message, shows it, and can
' report it over HTTP.
Option Explicit On
Option Compare Text

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Math
Imports System.IO
Imports System.Web

Partial Module [Global]

#Region "ENUMS"

#End Region

#Region "SOUBOR,DATUM"

#End Region

#Region "METODY - obecne"
#End Region

#Region "METODY - chybove hlaseni, potvrzeni"

    Public Sub AlertError(ByVal pErr As Object, Optional ByVal pVeta As String = Nothing)
        Dim veta As String
        Dim cislo As Integer
        ' With no text given, the translated generic message is used; an error object that passes
        ' IsError replaces it with GetFamousError's wording.
        If IsNothing(pVeta) Then pVeta = TranslateText(80, "Došlo k neočekávané chybě!", Nothing)

        If IsError(pErr) Then
            veta = GetFamousError(pErr, pVeta)
        Else
            veta = pVeta
        End If

        ' The message is appended at the end of gFileError. A failure to write the log is
        ' swallowed, so the message box in Finally is still shown.
        Try
            cislo = FreeFile()
            FileOpen(cislo, gFileError, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
            Seek(cislo, FileLen(gFileError) + 1) 'naplnovat jiz existujici soubor
            FilePut(cislo, Now & Colon() & " " & veta & vbNewLine)
            FileClose(cislo) 'uzavrit soubor
        Catch ex As Exception

        Finally
            If MsgBox(veta & vbNewLine _
             & vbNewLine _
             & TranslateText(81, "Odeslat chybu výrobci aplikace?", Nothing), vbCritical + vbYesNo, gError) = vbYes Then

                'ziskani nutnych hodnot
                Dim lSerialNumberControl As String
                ' If any lookup fails, all three values fall back together: serial and name to
                ' cTrial, language to empty.
                Dim lRegisterName As String
                Dim lLanguage As String
                Try
                    lSerialNumberControl = RegisterControlValue(cVariableControlSerialNumber, Nothing)
                    lRegisterName = ShowWord(LoadConfig(108, False, cFileConfig), 5)
                    lLanguage = LoadConfig(118, False, cFileConfig)
                Catch ex2 As Exception
                    lSerialNumberControl = cTrial
                    lRegisterName = cTrial
                    lLanguage = ""
                End Try

                'odeslani na zalozni PHP skriptu
                Try
                    ' Every value is URL-encoded as UTF-8, matching the utf8 handler the request
                    ' goes to. sub_version is always sent as 0.
                    Dim lHttpParam As String
                    lHttpParam = "app=" & HttpUtility.UrlEncode(cApplicationFile, System.Text.Encoding.UTF8) & _
                                 "&language=" & HttpUtility.UrlEncode(lLanguage, System.Text.Encoding.UTF8) & _
                                 "&country=" & HttpUtility.UrlEncode(System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName & " - " & System.Globalization.CultureInfo.CurrentCulture.EnglishName, System.Text.Encoding.UTF8) & _
                                 "&version=" & HttpUtility.UrlEncode(CStr(FrmMain.Instance.Tag), System.Text.Encoding.UTF8) & _
                                 "&sub_version=" & HttpUtility.UrlEncode(0.ToString(), System.Text.Encoding.UTF8) & _
                                 "&serial=" & HttpUtility.UrlEncode(lSerialNumberControl, System.Text.Encoding.UTF8) & _
                                 "&register=" & HttpUtility.UrlEncode(lRegisterName, System.Text.Encoding.UTF8) & _
                                 "&pc_name=" & HttpUtility.UrlEncode(Environment.MachineName, System.Text.Encoding.UTF8) & _
                                 "&os_platform=" & HttpUtility.UrlEncode(Environment.OSVersion.Platform.ToString(), System.Text.Encoding.UTF8) & _
                                 "&os_name=" & HttpUtility.UrlEncode(Environment.OSVersion.VersionString, System.Text.Encoding.UTF8) & _
                                 "&error_msg=" & HttpUtility.UrlEncode(veta, System.Text.Encoding.UTF8)
                    ' Any failure while sending is ignored, so error reporting never raises a
                    ' second error.
                    HttpProtocol("write_error_utf8.php", lHttpParam, True, Nothing)
                Catch ex2 As Exception

                End Try
            End If
        End Try
    End Sub

#End Region

#Region "METODY - prace s daty (kalendare)"

#End Region

#Region "METODY - prace s db"

    Public Sub OpenODBC(ByVal pCNstring As String, ByRef pCN As System.Data.Odbc.OdbcConnection)
        ' A connection that is already open is closed, so the reference always ends up pointing at
        ' a newly created and opened connection.
        If Not IsNothing(pCN) AndAlso pCN.State = ConnectionState.Open Then pCN.Close()
        If IsNothing(pCN) OrElse pCN.State <> ConnectionState.Open Then
            pCN = New System.Data.Odbc.OdbcConnection(pCNstring)
            pCN.Open()
        End If
    End Sub

    Public Sub SelectODBC(ByVal pSelectQuery As String, ByRef pCN As System.Data.Odbc.OdbcConnection, ByRef pReader As System.Data.Odbc.OdbcDataReader, Optional ByVal pRefresh As Boolean = True)
        Dim pocitadlo As Integer = 0
        ' Up to two guarded attempts are made. Each failure forces a close and reopen on the next
        ' pass, even when the caller passed pRefresh False.
        Do While pocitadlo < 2
            Try
                If pRefresh Then
                    If pCN.State = ConnectionState.Open Then pCN.Close()
                    pCN.Open()
                End If

                Dim command As New System.Data.Odbc.OdbcCommand(pSelectQuery, pCN)
                pReader = command.ExecuteReader()
                Exit Do

            Catch ex As Exception
                pocitadlo += 1
                pRefresh = True
            End Try
        Loop '1x zkontrolovat stav spojeni a pokud se nepodarilo, pokus se spustit dotaz jeste jednou

        ' The counter reaches 2 only after both attempts fail. This last, unguarded try lets the
        ' exception reach the caller.
        If pocitadlo = 2 Then
            'eventuelni chyba se vyvola a zachyti ve funkci vyse
            Dim command As New System.Data.Odbc.OdbcCommand(pSelectQuery, pCN)
            pReader = command.ExecuteReader()
        End If
    End Sub

    Public Sub CommandODBC(ByVal pSelectQuery As String, ByRef pCN As System.Data.Odbc.OdbcConnection, Optional ByVal pRefresh As Boolean = True, Optional ByVal pTransaction As Boolean = False)
        Dim pocitadlo As Integer = 0
        Do While pocitadlo < 2
            Try
                If pRefresh Then
                    If pCN.State = ConnectionState.Open Then pCN.Close()
                    pCN.Open()
                End If

                Dim command As New System.Data.Odbc.OdbcCommand(pSelectQuery, pCN)
                command.ExecuteNonQuery()
                Exit Do

            Catch ex As Exception
                ' Inside a transaction the first failure skips the loop's second attempt. The
                ' final try below reruns the command without closing or reopening the connection.
                If pTransaction Then
                    pocitadlo = 2
                Else
                    pocitadlo += 1
                    pRefresh = True
                End If
            End Try
        Loop '1x zkontrolovat stav spojeni a pokud se nepodarilo, pokus se spustit dotaz jeste jednou

        If pocitadlo = 2 Then
            'eventuelni chyba se vyvola a zachyti ve funkci vyse
            Dim command As New System.Data.Odbc.OdbcCommand(pSelectQuery, pCN)
            command.ExecuteNonQuery()
        End If
    End Sub

#End Region

#Region "METODY - sifrovani pro CFG"
    Public Function HideWord(ByVal pWord As String, Optional ByVal pConstant As Byte = 5) As String
        Dim kod As String
        Dim mezikod As String
        Dim mezikod1, mezikod2 As Integer
        Dim hodnota As Integer
        Dim znak As String
        Dim sifra As Integer
        Dim kod4096 As String
        Const cCisla5 As String = "01234"
        Const cCisla4 As String = "56789"
        Const cPismena1 As String = "ABCDEFGHIJKLM"
        Const cPismena2 As String = "NOPQRSTUVWXYZ"
        Const cZnaky As String = "a.b,c:d;e!f@g#h$i%j^k"
        ' The word is padded with a fixed tail and cut to cTrialPeriodFirst characters, so the
        ' output always has twice that many characters. ShowWord later strips the same tail.
        znak = pWord & cCisla4 & cPismena2 & cZnaky & cPismena1 & cCisla5 'rozsireni na 50 znaku
        mezikod = Left(znak, cTrialPeriodFirst)

        ' The first 36 characters (digits and capitals) set the base, sifra = 36. cZnaky is
        ' appended after that so that indexes above 36 still map to a character.
        kod4096 = cCisla5 & cPismena1 & cCisla4 & cPismena2
        sifra = Len(kod4096)
        kod4096 = kod4096 & cZnaky

        kod = ""
        For pozice As Integer = 1 To cTrialPeriodFirst 'ziskat dvojcisli na hodnote ASCII, z kazde pozice
            hodnota = Asc(Mid(mezikod, pozice, 1))
            ' Each character becomes two symbols, a quotient and a remainder shifted by pConstant.
            ' Example with pConstant 5, position 1 and "A" (65): 70 / 36 gives 1, so index 6 is
            ' "A". 70 Mod 36 gives 34, so index 39 is "b". The pair is "Ab".
            mezikod1 = pConstant + Int((hodnota + pozice * pConstant) / sifra)
            mezikod2 = pConstant + ((hodnota + pozice * pConstant) Mod sifra)

            kod = kod & Mid(kod4096, mezikod1, 1) _
                      & Mid(kod4096, mezikod2, 1)
        Next

        Return kod
    End Function

    Public Function ShowWord(ByVal pWord As String, Optional ByVal pConstant As Byte = 5) As String
        Dim mezikod1, mezikod2 As String
        Dim pozice1, pozice2 As Integer
        Dim mezikod As Integer
        Dim kod As Integer
        Dim znak As String
        Dim mezisoucet As String
        Dim delka As Integer
        Const cCisla5 As String = "01234"
        Const cCisla4 As String = "56789"
        Const cPismena1 As String = "ABCDEFGHIJKLM"
        Const cPismena2 As String = "NOPQRSTUVWXYZ"
        Const cZnaky As String = "a.b,c:d;e!f@g#h$i%j^k"

        ' The alphabet must match HideWord's kod4096 in content and order, or the positions found
        ' below decode to different characters.
        znak = cCisla5 & cPismena1 & cCisla4 & cPismena2
        delka = Len(znak)
        znak = znak & cZnaky

        mezisoucet = ""
        For mezikod = 1 To cTrialPeriodFirst
            mezikod1 = Mid(pWord, (mezikod - 1) * 2 + 1, 1)
            mezikod2 = Mid(pWord, (mezikod - 1) * 2 + 2, 1)

            ' Binary comparison overrides the file's Option Compare Text, so lower-case symbols
            ' such as "b" are not matched as "B".
            pozice1 = InStr(znak, mezikod1, CompareMethod.Binary)
            pozice2 = InStr(znak, mezikod2, CompareMethod.Binary)

            ' Reverses HideWord. For "Ab" with pConstant 5: ((6 - 5) * 36 + (39 - 5)) - 1 * 5 =
            ' 65, which is "A".
            kod = (((pozice1 - pConstant) * delka) + (pozice2 - pConstant)) - (mezikod * pConstant)
            mezisoucet = mezisoucet & Chr(kod)
        Next

        ' The first position whose remainder equals the start of HideWord's padding tail of the
        ' same length marks where padding begins. Everything from there on is cut off.
        For mezikod = 1 To cTrialPeriodFirst
            mezikod1 = Mid(mezisoucet, mezikod)
            If mezikod1 = Left(cCisla4 & cPismena2 & cZnaky & cPismena1 & cCisla5, cTrialPeriodFirst - mezikod + 1) Then
                mezisoucet = Left(mezisoucet, mezikod - 1)
                Exit For
            End If
        Next

        Return mezisoucet
    End Function

#End Region

#Region "METODY - ostatni"

    ''' <summary>
    ''' Fills pTab as a 2 x n table (row 0 minutes, row 1 display name) and then the control.
    ''' Passing pFirstLine puts an extra entry with minutes -1 first.
    ''' </summary>
    Public Sub LoadReminder(ByRef pObjectBox As Object, ByRef pTab As Object(,), ByVal pCombo As Boolean, Optional ByVal pMinutes As Double = -1, Optional ByVal pFirstLine As String = Nothing)
        Dim lReader As System.Data.Odbc.OdbcDataReader = Nothing
        pTab = Nothing

        If Not IsNothing(pFirstLine) Then
            ReDim pTab(1, 0)
            pTab(0, UBound(pTab, 2)) = -1
            pTab(1, UBound(pTab, 2)) = pFirstLine
        End If

        ' Only reminders for gActualLanguage are read, in ascending minutes. pRefresh False reuses
        ' gMDBconfig without reopening it.
        SelectODBC("SELECT * FROM Reminders2 WHERE Country=" & GetStrValue(gActualLanguage, "'") & " ORDER BY Minutes", gMDBconfig, lReader, False)
        Do While lReader.Read
            If IsNothing(pTab) Then
                ReDim pTab(1, 0)
            Else
                ReDim Preserve pTab(1, UBound(pTab, 2) + 1)
            End If

            pTab(0, UBound(pTab, 2)) = lReader.Item("MINUTES")
            pTab(1, UBound(pTab, 2)) = GetStrValue(lReader.Item("NAME"), "")
        Loop
        lReader.Close()

        pObjectBox.Items.Clear()
        If pCombo Then
            If Not IsNothing(pTab) Then
                For i As Integer = 0 To UBound(pTab, 2)
                    pObjectBox.Items.Add(pTab(1, i))
                    ' The entry whose minutes equal pMinutes is selected. With the default -1,
                    ' this picks the pFirstLine entry when one was given.
                    If pTab(0, i) = pMinutes Then pObjectBox.SelectedIndex = i
                Next
            End If

            ' Nothing matched. Without a requested value the first entry is chosen. Otherwise a
            ' custom entry for pMinutes is appended to both pTab and the combo and selected, so a
            ' saved value not in the table still shows.
            If pObjectBox.SelectedIndex = -1 Then
                If pMinutes = -1 Then
                    pObjectBox.SelectedIndex = 0
                Else
                    If IsNothing(pTab) Then
                        ReDim pTab(1, 0)
                    Else
                        ReDim Preserve pTab(1, UBound(pTab, 2) + 1)
                    End If

                    pTab(0, UBound(pTab, 2)) = pMinutes
                    pTab(1, UBound(pTab, 2)) = MinuteWord(pMinutes)

                    pObjectBox.Items.Add(pTab(1, UBound(pTab, 2)))
                    pObjectBox.SelectedIndex = pObjectBox.Items.Count - 1
                End If
            End If
        Else
            ' For a list view, the name is the item and the minutes go into its first subitem.
            If Not IsNothing(pTab) Then
                Dim lSubItem As ListViewItem
                For i As Integer = 0 To UBound(pTab, 2)
                    lSubItem = New ListViewItem(CStr(pTab(1, i)))
                    lSubItem.SubItems.Add(pTab(0, i))

                    pObjectBox.Items.Add(lSubItem)
                Next
                SelectFirstRecord(pObjectBox)
            End If
        End If
    End Sub

    Public Sub SaveAddition(ByVal pFileRecord As Integer, ByVal pPath As String, ByVal pFile As String, Optional ByVal pNew As Boolean = True)
        Try
            ' Empty path and file together mean the calendar record is removed. Otherwise pNew
            ' chooses between insert and update keyed on pFileRecord.
            If pPath = "" And pFile = "" Then
                CommandODBC("DELETE FROM Addition WHERE Id=" & pFileRecord, gMDBconfig, False)
            Else
                If pNew Then
                    CommandODBC("INSERT INTO Addition (Id, Path, File) VALUES (" & pFileRecord & ", " & GetStrValue(pPath, "'") & ", " & GetStrValue(pFile, "'") & ")", gMDBconfig, False)
                Else
                    CommandODBC("UPDATE Addition SET Path=" & GetStrValue(pPath, "'") & ", File=" & GetStrValue(pFile, "'") & " WHERE Id=" & pFileRecord, gMDBconfig, False)
                End If
            End If
        Catch ex As Exception
            ' Database errors are reported to the user here rather than passed to the caller.
            AlertError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the calendars, the built-in one first and then those registered in Addition by file
    ''' name, as names without ".MDB". Mode 1 fills the calendar selector combo and
    ''' gTabPathCalendars (row 0 file, 1 path) and selects the current calendar. Mode 2 fills a
    ''' checked list and pTab (row 0 file, 1 path, 2 checked); the current calendar and those
    ''' checked in the pTab passed in are checked. False when the current calendar is not listed.
    ''' </summary>
    Public Function LoadAddition(ByVal pObjectBox As Object, ByVal pMode As Integer, ByRef pTab(,) As Object) As Boolean
        Dim lReader As System.Data.Odbc.OdbcDataReader = Nothing
        ' The built-in calendar is always entry 0, with its path from GetCalendarPath.
        Dim lCalendars As New List(Of String()) From {New String() {gMainCalendar & ".MDB", GetCalendarPath()}}
        ' The caller's old table is kept because the ReDim below gives pTab a new, empty array.
        ' The old checked states are read from this copy.
        Dim lOldTab(,) As Object = pTab
        SelectODBC("SELECT File, Path FROM Addition ORDER BY File", gMDBconfig, lReader, False)
        While lReader.Read
            lCalendars.Add(New String() {lReader.Item("FILE"), lReader.Item("PATH")})
        End While
        lReader.Close()
        pObjectBox.Items.Clear()
        ' ReDim without Preserve clears the target, so gTabPathCalendars is rebuilt from scratch
        ' on each mode 1 call.
        If pMode = 1 Then ReDim gTabPathCalendars(1, lCalendars.Count - 1) Else ReDim pTab(2, lCalendars.Count - 1)
        For i As Integer = 0 To lCalendars.Count - 1
            ' A calendar is current only when both its file name and its path match DecodeFile and
            ' DecodePath.
            Dim lCurrent As Boolean = lCalendars(i)(0) = DecodeFile(Nothing) AndAlso lCalendars(i)(1) = DecodePath(Nothing)
            If lCurrent Then LoadAddition = True
            If pMode = 1 Then
                gTabPathCalendars(0, i) = lCalendars(i)(0)
                gTabPathCalendars(1, i) = lCalendars(i)(1)
                pObjectBox.Items.Add(lCalendars(i)(0).Replace(".MDB", ""))
                If lCurrent Then pObjectBox.SelectedIndex = i
            Else
                pTab(0, i) = lCalendars(i)(0)
                pTab(1, i) = lCalendars(i)(1)
                pTab(2, i) = lCurrent
                If Not IsNothing(lOldTab) Then
                    For j As Integer = 0 To UBound(lOldTab, 2)
                        ' A row stays checked when an entry with the same file and path was
                        ' checked in the previous table.
                        If lOldTab(0, j) = pTab(0, i) AndAlso lOldTab(1, j) = pTab(1, i) AndAlso lOldTab(2, j) Then pTab(2, i) = True
                    Next
                End If
                pObjectBox.Items.Add(lCalendars(i)(0).Replace(".MDB", ""), pTab(2, i))
            End If
        Next
    End Function

    Public Function GetAppVersion(ByVal pApplication As String) As String
        ' Returns the text after the last space. "Name 3.2.1" gives "3.2.1"; with no space, the
        ' whole string is returned.
        Return Mid(pApplication, InStrRev(pApplication, " ") + 1)
    End Function

    Public Function IsNewVersionHigher(Optional ByVal pId As Integer = 109, Optional ByVal pAllVersion As Boolean = False) As Boolean
        Dim versionActual As String = GetAppVersion(CStr(FrmMain.Instance.Tag))
        Dim versionNew As String

        If pId = 0 Then
            versionNew = RegisterValue(cVariableVersion, Nothing)
        Else
            ' pId 0 reads the version from the registry. Any other id reads that config line and
            ' decodes it with constant 6, the one it must have been encoded with.
            versionNew = GetAppVersion(ShowWord(LoadConfig(pId, False, cFileConfig), 6))
        End If

        Dim aActual As Integer, aNew As Integer
        If versionNew.Length > 1 Then
            ' Major and minor are packed into one number: "3.2.1" gives 3 * 10000 + 2 * 100 =
            ' 30200. The patch part is compared separately.
            aActual = CInt((Val(Mid(versionActual, 1, InStr(versionActual, ".") - 1)) * 10000) + (Val(Mid(versionActual, InStr(versionActual, ".") + 1, InStrRev(versionActual, ".") - InStr(versionActual, ".") - 1)) * 100))
            aNew = CInt((Val(Mid(versionNew, 1, InStr(versionNew, ".") - 1)) * 10000) + (Val(Mid(versionNew, InStr(versionNew, ".") + 1, InStrRev(versionNew, ".") - InStr(versionNew, ".") - 1)) * 100))

            ' True only when the running version is above the other one. For "3.2.1" against
            ' "3.3.0", 30200 <= 30300 gives False. The patch counts only when pAllVersion is set
            ' and major.minor are equal: "3.2.5" against "3.2.4" gives True.
            Return Not (aActual <= aNew AndAlso (pAllVersion = False OrElse (aActual <> aNew OrElse Val(Mid(versionActual, InStrRev(versionActual, ".") + 1)) <= Val(Mid(versionNew, InStrRev(versionNew, ".") + 1)))))
        Else
            ' A value of one character or less counts as a failed check, and True is returned.
            Return True 'kontrola selhala
        End If
    End Function

    Private Function MinuteWord(ByVal pMinutes As Double) As String
        ' Three cases match Czech plural forms for 1, 2 to 4, and everything else. The translated
        ' pattern's "#" is replaced with the actual number.
        Select Case pMinutes
            Case 1
                Return "1 " & TranslateText(60, "minuta", Nothing)
            Case 2 To 4
                Return NumberToCross(TranslateText(61, "3 minuty", Nothing)).Replace("#", CStr(pMinutes))
            Case Else
                Return NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", CStr(pMinutes))
        End Select
    End Function

    Public Sub ChooseDefaultCalendar()
        'zobrazeni zabudovaneho kalendare
        If CountFileConfigRows(cFileConfig) > 99 Then
            Dim lRecord As Integer
            lRecord = CInt(RegisterUserValue(100, Nothing, False, True))
            Dim lReader As System.Data.Odbc.OdbcDataReader = Nothing

            'findout some else potential custom calendare
            SelectODBC("SELECT * FROM Addition WHERE Id=" & lRecord, gMDBconfig, lReader, False)
            ' User values 18 and 19 are overwritten only when the Addition row for the stored id
            ' exists and either its file or its path differs.
            If lReader.Read AndAlso
             (RegisterUserValue(18, Nothing, False, False) <> lReader.Item("FILE") OrElse
             RegisterUserValue(19, Nothing, False, False) <> lReader.Item("PATH")) Then
                RegisterUserValue(18, lReader.Item("FILE"), True, True)
                RegisterUserValue(19, lReader.Item("PATH"), True, True)
            End If
            lReader.Close()
        End If
    End Sub
#End Region
End Module
