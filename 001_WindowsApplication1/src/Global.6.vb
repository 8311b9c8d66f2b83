' Checks and adjusts trial-licence state kept in config entries, reads event data from the shared
' ODBC database, and fills a new configuration database from legacy random-access files or from
' built-in defaults. The event readers open the global gMDB connection only when it is not yet
' open, and close it afterwards only if they opened it themselves. InitNewConfigFile reads each
' legacy file record by record into gMDBconfig and falls back to the InsertAll* routines for
' types, attributes and reminders. The InsertActual* routines either copy base tables into
' language-tagged tables or fill them with translated defaults. Option Compare Text makes every
' string comparison here case-insensitive, such as pActualLanguage <> "cz".
Option Compare Text

Imports System.Data.Odbc
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports FormLibrary.Common

Partial Module [Global]

#Region "Constants"


#End Region

#Region "Methods"

    ''' <summary>
    ''' Reads the serial, control serial, start date and expiry date from config entries through
    ''' ShowWord. Depending on which consistency checks pass, it then either moves the stored expiry
    ''' forward or rewrites both dates. Nothing is saved when no branch condition holds.
    ''' </summary>
    Public Sub ControlTrialLicence()
        Dim tTrialDays As Integer

        Dim tSerialNumber As String = ShowWord(LoadConfig(108, False, cFileConfig), 5)
        Dim tControlSerialNumber As String = ShowWord(LoadConfig(107, False, cFileConfig), 5)

        ' The stored start value carries an offset of 953, which is subtracted here; the writes
        ' below add 953 back, so loading and saving stay symmetric.
        Dim tTrialStartDate As Integer = CLng(ShowWord(LoadConfig(111, False, cFileConfig), 5)) - 953
        Dim tExpireDate As Integer = CLng(ShowWord(LoadConfig(112, False, cFileConfig), 6))

        ' Clamps the configured day count to the range -1 through cTrialPeriodNewInstall. For
        ' example, a stored 45 with a constant of 30 gives 30, and a stored -5 gives -1.
        tTrialDays = Math.Max(-1, Math.Min(cTrialPeriodNewInstall, LoadConfig(116, False, cFileConfig)))

        If IsTrial(tSerialNumber, tControlSerialNumber) Then
            ' All four conditions must hold: the control serial matches both registry values, the
            ' registry start date minus 359 equals the config start, and the start is not after
            ' the expiry.
            If tControlSerialNumber = RegisterValue(cVariableSerialNumber, Nothing) AndAlso tControlSerialNumber = RegisterControlValue(cVariableControlSerialNumber, Nothing) AndAlso CLng(Val(RegisterValue(cVariableTrialStartDate, Nothing))) - 359 = tTrialStartDate AndAlso tTrialStartDate <= tExpireDate Then
                ' ToOADate gives whole days since 30 Dec 1899 for a date at midnight. If today is
                ' past expiry, expiry becomes today; if today is before it, expiry moves one day
                ' later; if they are equal, nothing changes. Either move happens only while the
                ' span stays within tTrialDays + 1. Example: start 45000, expiry 45010, tTrialDays
                ' 30 and today 45005 give a span of 10, so expiry is saved as 45011.
                If Now.Date.ToOADate > tExpireDate Then
                    If tExpireDate - tTrialStartDate <= tTrialDays + 1 Then
                        SaveConfig(112, HideWord(Now.Date.ToOADate, 6), cFileConfig)
                    End If
                ElseIf Now.Date.ToOADate < tExpireDate Then
                    If tExpireDate - tTrialStartDate <= tTrialDays + 1 Then
                        SaveConfig(112, HideWord(tExpireDate + 1, 6), cFileConfig)
                    End If
                End If
            Else
                ' When the registry checks fail and the span is at most tTrialDays, the start is
                ' rewritten to 300 days before today and the expiry to today. This leaves a span
                ' of 300 days.
                If tExpireDate - tTrialStartDate <= tTrialDays Then
                    SaveConfig(111, HideWord(CLng(Now.Date.AddDays(-300).ToOADate + 953), 5), cFileConfig)
                    SaveConfig(112, HideWord(Now.Date.ToOADate, 6), cFileConfig)
                End If
            End If
        ElseIf CLng(Val(ShowWord(LoadConfig(110, False, cFileConfig), 5))) <> CLng(Val(tControlSerialNumber)) + CLng(Val(tSerialNumber)) Then
            If tTrialStartDate <= tExpireDate Then
                If Now.Date.ToOADate > tExpireDate Then
                    If tExpireDate - tTrialStartDate <= 21 Then
                        SaveConfig(112, HideWord(Now.Date.ToOADate, 6), cFileConfig)
                    End If
                ElseIf Now.Date.ToOADate < tExpireDate Then
                    If tExpireDate - tTrialStartDate <= 21 Then
                        SaveConfig(112, HideWord(tExpireDate + 1, 6), cFileConfig)
                    End If
                End If
            Else
                If tExpireDate - tTrialStartDate <= 20 Then
                    SaveConfig(111, HideWord(CLng(Now.Date.AddDays(-300).ToOADate + 953), 5), cFileConfig)
                    SaveConfig(112, HideWord(Now.Date.ToOADate, 6), cFileConfig)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has an event-handler signature so it can be wired to an event source. CheckConsistence runs
    ''' on every call, but FreeWin runs only once per calendar day, because gActualTrialPeriod
    ''' records the last date handled.
    ''' </summary>
    Public Sub ControlTrialPeriod(ByVal sender As Object, ByVal e As EventArgs)
        CheckConsistence()
        If Now.Date <> gActualTrialPeriod Then
            FrmMain.Instance.FreeWin(False, True)
            gActualTrialPeriod = Now.Date
        End If
    End Sub

    ''' <summary>
    ''' Returns the Value attribute of the first element named cCustomPropertiesNode whose Name
    ''' attribute equals pProperty. pDefaultValue is returned only when the event row is missing or
    ''' its XML column is null. XML that holds no matching element yields an empty string, not the
    ''' default.
    ''' </summary>
    Public Function GetEventCustomProperty(ByVal pEventID As Integer, ByVal pProperty As String, ByVal pDefaultValue As Object) As String
        Dim tReader As OdbcDataReader
        Dim tConnectionOpen As Boolean = False
        Dim tValue As String = ""
        Dim tXmlDocument As XmlDocument
        Dim tXmlReader As XmlNodeReader

        If IsNothing(gMDB) Then
            OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), gMDB)
            tConnectionOpen = True
        End If

        SelectODBC("SELECT CustomPropertiesXMLData FROM event WHERE EventID=" & pEventID, gMDB, tReader, False)

        If tReader.Read AndAlso Not IsDBNull(tReader.Item(0)) Then
            tXmlDocument = New XmlDocument
            ' With no resolver, LoadXml does not fetch external resources referenced from the XML.
            tXmlDocument.XmlResolver = Nothing
            tXmlDocument.LoadXml(tReader.Item(0))
            tXmlReader = New XmlNodeReader(tXmlDocument)

            While tXmlReader.Read
                If tXmlReader.NodeType = XmlNodeType.Element AndAlso tXmlReader.Name = cCustomPropertiesNode AndAlso tXmlReader.GetAttribute("Name") = pProperty Then
                    tValue = tXmlReader.GetAttribute("Value")
                    Exit While
                End If
            End While
        Else
            tValue = pDefaultValue
        End If

        tReader.Close()

        ' Closes the connection only when this call opened it, so a caller that already holds gMDB
        ' open keeps it open.
        If tConnectionOpen AndAlso Not IsNothing(gMDB) AndAlso gMDB.State = ConnectionState.Open Then gMDB.Close()

        Return tValue

    End Function

    ''' <summary>
    ''' Returns True when at least one event row matches both the event ID and the recurrence
    ''' pattern ID. It uses the same open-if-needed, close-if-opened handling of gMDB as
    ''' GetEventCustomProperty.
    ''' </summary>
    Public Function CompletedNewRecurringEvent(ByVal pEventID As Integer, ByVal pRecurrencePatternID As Integer) As Boolean
        Dim tReader As OdbcDataReader
        Dim tConnectionOpen As Boolean = False

        If IsNothing(gMDB) Then
            OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), gMDB)
            tConnectionOpen = True
        End If

        SelectODBC("SELECT count(*) FROM event WHERE EventID=" & pEventID & " AND RecurrencePatternID=" & pRecurrencePatternID, gMDB, tReader, False)

        If tReader.Read AndAlso tReader.Item(0) > 0 Then
            CompletedNewRecurringEvent = True
        Else
            CompletedNewRecurringEvent = False
        End If

        tReader.Close()

        If tConnectionOpen AndAlso Not IsNothing(gMDB) AndAlso gMDB.State = ConnectionState.Open Then gMDB.Close()

    End Function

    ''' <summary>
    ''' Each legacy section runs only if its file exists. Types, attributes and reminders fall back
    ''' to Czech defaults when their file is absent. Any exception is passed to AlertError, and the
    ''' sections after the failing one are skipped. gMDBconfig is left open for later use.
    ''' </summary>
    Public Sub InitNewConfigFile()

        Try

            OpenODBC(cConnectionMDB & gConfigFile, gMDBconfig)

            If System.IO.File.Exists(gFileAddition) Then
                Dim tReadAddition As New ConfigAddition
                Dim tFileAddition As Integer = FreeFile()

                ' Random mode with a record length of Len(structure) lets FileGet fetch record n
                ' directly, numbering from 1.
                FileOpen(tFileAddition, gFileAddition, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadAddition))

                Dim iAdd As Integer = 1
                ' The record count is file length divided by record size, which is exact when the
                ' file holds whole records.
                Dim cntAdd As Integer = FileLen(gFileAddition) / Len(tReadAddition)

                For iAdd = 1 To cntAdd
                    FileGet(tFileAddition, tReadAddition, iAdd)

                    ' Only records whose path and file are non-empty after trimming and removing
                    ' null characters are inserted. Id keeps the record number, so skipped records
                    ' leave gaps in the Id sequence.
                    If tReadAddition.sPath.TrimEnd().Replace(vbNullChar, "").Length > 0 AndAlso tReadAddition.sFile.TrimEnd().Replace(vbNullChar, "").Length > 0 Then
                        CommandODBC("INSERT INTO Addition (Id, Path, File) VALUES (" & iAdd & ", " & GetStrValue(tReadAddition.sPath.TrimEnd(), "'") & ", " & GetStrValue(tReadAddition.sFile.TrimEnd(), "'") & ")", gMDBconfig, False, False)
                    End If
                Next

                FileClose(tFileAddition)
            End If

            If System.IO.File.Exists(gFileLocation) AndAlso System.IO.File.Exists(gFileLocationIndex) Then
                Dim tReadTextStructure As New TextStructure
                Dim tReadTextStructureIndex As New TextStructureIndex
                Dim iLoc As Integer
                Dim iLocInd As Integer = 2
                Dim cntLoc As Integer
                Dim tFileLocation As Integer
                Dim tFileLocationIndex As Integer

                ' Runs before the index file is opened, so the index is read in whatever state
                ' this call leaves it.
                ControlLocationIndex()

                tFileLocationIndex = FreeFile()
                FileOpen(tFileLocationIndex, gFileLocationIndex, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadTextStructureIndex))

                tFileLocation = FreeFile()
                FileOpen(tFileLocation, gFileLocation, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadTextStructure))

                FileGet(tFileLocationIndex, tReadTextStructureIndex, 1)

                ' Index record 1 is a header. sRow minus sLabel minus 1 gives the number of
                ' locations to import; for example, sRow 12 and sLabel 3 give 8.
                cntLoc = tReadTextStructureIndex.sRow - tReadTextStructureIndex.sLabel - 1

                ' Walks the index from record 2. An entry with sLabel = 1 is a jump: iLocInd moves
                ' to its sRow and nothing is counted. Any other entry's sRow is a record number in
                ' the location file, whose text is inserted before both counters advance. iLoc
                ' starts at 0, so the loop ends after cntLoc inserts.
                While iLoc < cntLoc
                    FileGet(tFileLocationIndex, tReadTextStructureIndex, iLocInd)

                    If tReadTextStructureIndex.sLabel = 1 Then
                        iLocInd = tReadTextStructureIndex.sRow
                    Else
                        FileGet(tFileLocation, tReadTextStructure, tReadTextStructureIndex.sRow)

                        CommandODBC("INSERT INTO Location (Name) VALUES (" & GetStrValue(tReadTextStructure.sText.TrimEnd(), "'") & ")", gMDBconfig, False, False)

                        iLoc += 1
                        iLocInd += 1
                    End If
                End While

                FileClose(tFileLocation)
                FileClose(tFileLocationIndex)
            End If

            If System.IO.File.Exists(gFileEventType) Then
                Dim tReadTextStructure As New TextStructure
                Dim tFileType As Integer = FreeFile()

                FileOpen(tFileType, gFileEventType, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadTextStructure))

                Dim iTy As Integer = 1
                Dim cntTy As Integer = FileLen(gFileEventType) / Len(tReadTextStructure)

                For iTy = 1 To cntTy
                    FileGet(tFileType, tReadTextStructure, iTy)

                    ' The record number becomes the type Id. The same pattern follows for
                    ' attributes.
                    InsertType(iTy, tReadTextStructure.sText.TrimEnd())
                Next

                FileClose(tFileType)
            Else
                InsertAllTypes("cz")
            End If

            If System.IO.File.Exists(gFileEventAttribute) Then
                Dim tReadTextStructure As New TextStructure
                Dim tFileAttribute As Integer = FreeFile()

                FileOpen(tFileAttribute, gFileEventAttribute, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadTextStructure))

                Dim iTy As Integer = 1
                Dim cntTy As Integer = FileLen(gFileEventAttribute) / Len(tReadTextStructure)

                For iTy = 1 To cntTy
                    FileGet(tFileAttribute, tReadTextStructure, iTy)

                    InsertAttribute(iTy, tReadTextStructure.sText.TrimEnd())
                Next

                FileClose(tFileAttribute)
            Else
                InsertAllAttributes("cz")
            End If

            If System.IO.File.Exists(gFileReminders) Then
                Dim tReadReminders As New ReminderStructure
                Dim tFileReminders As Integer = FreeFile()

                FileOpen(tFileReminders, gFileReminders, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadReminders))

                Dim iTy As Integer = 1
                Dim cntTy As Integer = FileLen(gFileReminders) / Len(tReadReminders)

                For iTy = 1 To cntTy
                    FileGet(tFileReminders, tReadReminders, iTy)

                    ' Int truncates the minutes toward negative infinity before the reminder is
                    ' inserted.
                    InsertReminder(Int(tReadReminders.sMinutes), tReadReminders.sText.TrimEnd())
                Next

                FileClose(tFileReminders)
            Else
                InsertAllReminders("cz")
            End If

            If System.IO.File.Exists(gUserPath & cFilePrintOption) Then
                Dim tReadPrintOptions As New ConfigStructure
                Dim tFilePrintOptions As Integer = FreeFile()
                Dim vData As String

                FileOpen(tFilePrintOptions, gUserPath & cFilePrintOption, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(tReadPrintOptions))

                Dim iOpt As Integer = 1
                Dim cntOpt As Integer = FileLen(gUserPath & cFilePrintOption) / Len(tReadPrintOptions)

                For iOpt = 1 To cntOpt
                    FileGet(tFilePrintOptions, tReadPrintOptions, iOpt)
                    ' sCol chooses which field holds the value: 1 stores the boolean as 1 or 0, 2
                    ' stores sCol2, 3 stores the date as its OA day number, and any other column
                    ' stores sCol4 text stripped of trailing spaces and nulls.
                    Select Case tReadPrintOptions.sCol
                        Case 1 : vData = IIf(tReadPrintOptions.sCol1, 1, 0)
                        Case 2 : vData = tReadPrintOptions.sCol2
                        Case 3 : vData = tReadPrintOptions.sCol3.ToOADate
                        Case Else : vData = tReadPrintOptions.sCol4.TrimEnd().Replace(vbNullChar, "")
                    End Select
                    WriteTabConfig(iOpt, tReadPrintOptions.sCol, vData, cTabPrint)
                Next

                FileClose(tFilePrintOptions)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' With no argument, it adds translated defaults to Type2 only if Type2 has no rows for the
    ''' current language. With a language, it copies every base Type row into Type2 tagged 'cz'. For
    ''' any language other than cz, it also adds the current-language defaults.
    ''' </summary>
    Public Sub InsertActualTypes(Optional ByVal pActualLanguage As String = Nothing)
        Dim tReader As OdbcDataReader

        If IsNothing(pActualLanguage) Then
            SelectODBC("SELECT count(*) FROM Type2 WHERE Country=" & GetStrValue(Translation.gActualLanguage, "'"), gMDBconfig, tReader, False)

            If tReader.Read AndAlso tReader(0) = 0 Then
                tReader.Close()

                InsertAllTypes()
            End If
        Else
            CommandODBC("INSERT INTO Type2 (Id, Name, Country) SELECT Id, Name, 'cz' FROM Type", gMDBconfig, False, False)

            ' The comparison ignores case, so "CZ" also skips the extra insert.
            If pActualLanguage <> "cz" Then InsertAllTypes()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors InsertActualTypes for the Attribute and Attribute2 tables.
    ''' </summary>
    Public Sub InsertActualAttributes(Optional ByVal pActualLanguage As String = Nothing)
        Dim tReader As OdbcDataReader

        If IsNothing(pActualLanguage) Then
            SelectODBC("SELECT count(*) FROM Attribute2 WHERE Country=" & GetStrValue(Translation.gActualLanguage, "'"), gMDBconfig, tReader, False)

            If tReader.Read AndAlso tReader(0) = 0 Then
                tReader.Close()

                InsertAllAttributes()
            End If
        Else
            CommandODBC("INSERT INTO Attribute2 (Id, Name, Country) SELECT Id, Name, 'cz' FROM Attribute", gMDBconfig, False, False)

            If pActualLanguage <> "cz" Then InsertAllAttributes()
        End If
    End Sub

    ''' <summary>
    ''' Inserts eleven rows whose Id and Position run 1 to 11 for attribute indexes 0 to 10. Name
    ''' holds the ARGB value as hex text, and Color holds it as a signed integer. For example,
    ''' opaque red gives 'FFFF0000' and -65536.
    ''' </summary>
    Public Sub InsertActualColorAttributes()
        For i As Integer = 0 To 10
            CommandODBC("INSERT INTO Attribute2Color (Id, Name, Color, Position) VALUES (" & i + 1 & ", " & GetStrValue(Hex(GetRgbColorAttribute(i).ToArgb), "'") & ", " & GetRgbColorAttribute(i).ToArgb & ", " & i + 1 & ")", gMDBconfig, False, False)
        Next
    End Sub

    ''' <summary>
    ''' Mirrors InsertActualTypes for the Reminders tables, keyed by Minutes instead of Id.
    ''' </summary>
    Public Sub InsertActualReminders(Optional ByVal pActualLanguage As String = Nothing)
        Dim tReader As OdbcDataReader

        If IsNothing(pActualLanguage) Then
            SelectODBC("SELECT count(*) FROM Reminders2 WHERE Country=" & GetStrValue(Translation.gActualLanguage, "'"), gMDBconfig, tReader, False)

            If tReader.Read AndAlso tReader(0) = 0 Then
                tReader.Close()

                InsertAllReminders()
            End If
        Else
            CommandODBC("INSERT INTO Reminders2 (Minutes, Name, Country) SELECT Minutes, Name, 'cz' FROM Reminders", gMDBconfig, False, False)

            If pActualLanguage <> "cz" Then InsertAllReminders()
        End If
    End Sub

    ''' <summary>
    ''' With no language, it writes Type2 rows translated into the current language. With a
    ''' language, it writes base Type rows translated into that language. The Czech strings are the
    ''' fallback text passed to TranslateText.
    ''' </summary>
    Private Sub InsertAllTypes(Optional ByVal pActualLanguage As String = Nothing)
        If IsNothing(pActualLanguage) Then
            InsertType2(1, Translation.TranslateText(cFileLength, "Volno", Nothing))
            InsertType2(2, Translation.TranslateText(45, "Nezávazně", Nothing))
            InsertType2(3, Translation.TranslateText(46, "Pracovní", Nothing))
            InsertType2(4, Translation.TranslateText(47, "Soukromá", Nothing))
        Else
            InsertType(1, Translation.TranslateText(cFileLength, "Volno", pActualLanguage))
            InsertType(2, Translation.TranslateText(45, "Nezávazně", pActualLanguage))
            InsertType(3, Translation.TranslateText(46, "Pracovní", pActualLanguage))
            InsertType(4, Translation.TranslateText(47, "Soukromá", pActualLanguage))
        End If
    End Sub

    ''' <summary>
    ''' Writes eleven default attributes with Ids 1 to 11, splitting between Attribute2 and the base
    ''' Attribute table on the same rule as InsertAllTypes.
    ''' </summary>
    Private Sub InsertAllAttributes(Optional ByVal pActualLanguage As String = Nothing)
        If IsNothing(pActualLanguage) Then
            InsertAttribute2(1, Translation.TranslateText(cStart, "Žádná", Nothing))
            InsertAttribute2(2, Translation.TranslateText(49, "Důležitá", Nothing))
            InsertAttribute2(3, Translation.TranslateText(cTrialPeriodFirst, "Pracovní", Nothing))
            InsertAttribute2(4, Translation.TranslateText(51, "Osobní", Nothing))
            InsertAttribute2(5, Translation.TranslateText(52, "Dovolená", Nothing))
            InsertAttribute2(6, Translation.TranslateText(53, "Povinné", Nothing))
            InsertAttribute2(7, Translation.TranslateText(54, "Vyžadovaná cesta", Nothing))
            InsertAttribute2(8, Translation.TranslateText(55, "Nutná příprava", Nothing))
            InsertAttribute2(9, Translation.TranslateText(56, "Narozeniny", Nothing))
            InsertAttribute2(10, Translation.TranslateText(57, "Výročí", Nothing))
            InsertAttribute2(11, Translation.TranslateText(58, "Telefonní hovor", Nothing))
        Else
            InsertAttribute(1, Translation.TranslateText(cStart, "Žádná", pActualLanguage))
            InsertAttribute(2, Translation.TranslateText(49, "Důležitá", pActualLanguage))
            InsertAttribute(3, Translation.TranslateText(cTrialPeriodFirst, "Pracovní", pActualLanguage))
            InsertAttribute(4, Translation.TranslateText(51, "Osobní", pActualLanguage))
            InsertAttribute(5, Translation.TranslateText(52, "Dovolená", pActualLanguage))
            InsertAttribute(6, Translation.TranslateText(53, "Povinné", pActualLanguage))
            InsertAttribute(7, Translation.TranslateText(54, "Vyžadovaná cesta", pActualLanguage))
            InsertAttribute(8, Translation.TranslateText(55, "Nutná příprava", pActualLanguage))
            InsertAttribute(9, Translation.TranslateText(56, "Narozeniny", pActualLanguage))
            InsertAttribute(10, Translation.TranslateText(57, "Výročí", pActualLanguage))
            InsertAttribute(11, Translation.TranslateText(58, "Telefonní hovor", pActualLanguage))
        End If
    End Sub

#End Region

End Module
