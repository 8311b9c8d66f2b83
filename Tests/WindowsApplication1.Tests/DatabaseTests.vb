' Runs the program's database code against a Czech-culture setup in a fresh temp folder. The
' constructor copies the config template there and prepares it as the user's config database;
' Dispose closes gMDBconfig and puts the saved globals back. Rows sends a SELECT through
' SelectODBC and returns each record as an object array, with gMDBconfig as the default
' connection. The first test works on the config database, the second adds a table and rows to it,
' and the third builds a calendar file with ADOX, extends it through AddNewTab and compacts it
' with JRO.
Imports System.Data.Odbc
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The Access database stand-in (stubs/odbc, stubs/ADO) under the program's own database code: the
''' config template, the Access SQL forms of the given SQL with their Access results, and a
''' calendar file given its tables and index through ADOX and compacted through JRO.
''' </summary>
<Collection("Program globals")>
Public Class DatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before New, so these hold the globals as they were before the
    ''' constructor changes them, and Dispose restores them.
    ''' </summary>
    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly OldCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly OldLanguage As String = Translation.gActualLanguage
    Private ReadOnly OldLocalPath As String = Translation.gLocalPath
    ''' <summary>
    ''' The GUID in "N" form makes a separate folder for each test instance, and the trailing
    ''' separator lets file names be appended with &amp;.
    ''' </summary>
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "database-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
        ' Dates are written with the culture's separators, '2024.03.05 07:08:09' in Czech.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("cs-CZ")
        Translation.gActualLanguage = "cz"
        ' TrimEnd drops any trailing separator before one is appended, so the path ends with
        ' exactly one.
        Translation.gLocalPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        ' The template beside the program becomes the user's config database.
        CopyConfigFile("CONFIG.MDB")
        ' gConfigFile has to name the copy before InitNewConfigFile runs, because that call
        ' prepares the file it names.
        gConfigFile = gUserPath & "CONFIG.MDB"
        InitNewConfigFile()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed before the recursive delete so that the open database file does
        ' not block removing the folder.
        gMDBconfig.Close()
        Thread.CurrentThread.CurrentCulture = OldCulture
        Translation.gActualLanguage = OldLanguage
        Translation.gLocalPath = OldLocalPath
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    ''' <summary>
    ''' Rows runs pSql on pConnection, or on gMDBconfig when none is given, and copies every record
    ''' into a fresh array filled by GetValues. An empty result gives an empty list, so callers that
    ''' index (0) expect at least one row.
    ''' </summary>
    Private Function Rows(ByVal pSql As String, Optional ByVal pConnection As OdbcConnection = Nothing) As List(Of Object())
        Dim vReader As OdbcDataReader = Nothing
        Dim vRows As New List(Of Object())
        SelectODBC(pSql, If(pConnection, gMDBconfig), vReader, False)
        While vReader.Read
            ' A VB array is declared by its last index, so FieldCount - 1 gives one slot per
            ' column.
            Dim vRow(vReader.FieldCount - 1) As Object
            vReader.GetValues(vRow)
            vRows.Add(vRow)
        End While
        vReader.Close()
        Return vRows
    End Function

    ' The template opens as the config database, takes the legacy defaults InitNewConfigFile
    ' writes, keeps settings of each type, and lists event labels through iif/isnull()=-1.
    <Fact>
    Public Sub ConfigTemplateHoldsTheProgramsSettingsAndLabels()
        Assert.True(File.Exists(gConfigFile))
        Assert.Equal(16, CInt(Rows("SELECT count(*) FROM Reminders")(0)(0)))

        SaveTabConfig(1, True)
        SaveTabConfig(2, #3/5/2024 7:08:00 AM#)
        SaveTabConfig(3, "Příliš žluťoučký kůň")
        ' The second save under key 3 replaces the first, and the apostrophe has to survive the
        ' quoting on the way into SQL and back.
        SaveTabConfig(3, "O'Brien")
        Assert.Equal(True, LoadTabConfig(1, False))
        Assert.Equal(#3/5/2024 7:08:00 AM#, LoadTabConfig(2, Now))
        Assert.Equal("O'Brien", LoadTabConfig(3, ""))

        InsertActualAttributes()
        InsertActualColorAttributes()
        ' A NULL position on Id 2 and a 0 position on Id 3 check the ordering: Id 3 comes first,
        ' and Id 2 is still reported with POSITION 2.
        CommandODBC("UPDATE Attribute2Color SET Position=NULL WHERE Id=2", gMDBconfig, False)
        CommandODBC("UPDATE Attribute2Color SET Position=0 WHERE Id=3", gMDBconfig, False)
        Dim vReader As OdbcDataReader = Nothing
        GetTypeAttributeItems(cTabAttribute2, vReader)
        Dim vIds As New List(Of Integer)
        While vReader.Read
            If CInt(vReader("ID")) = 2 Then Assert.Equal(2, CInt(vReader("POSITION")))
            vIds.Add(vReader("ID"))
        End While
        vReader.Close()
        Assert.Equal({3, 1, 2, 4, 5, 6, 7, 8, 9, 10, 11}, vIds)
    End Sub

    ' Each Access form of the given SQL gives Access's answer.
    <Fact>
    Public Sub AccessSqlFormsGiveAccessResults()
        Dim vDate As Date = #3/5/2024 7:08:09 AM#
        CommandODBC("CREATE TABLE Stamp (Id INTEGER PRIMARY KEY AUTOINCREMENT, D DATETIME, T VARCHAR(100))", gMDBconfig, False)
        ' Date literals and @@IDENTITY (CopyRecords, CopyRecordsEvent).
        CommandODBC("INSERT INTO Stamp (D, T) VALUES (" & GetDateTimeValue(vDate) & ", " & GetStrValue("Příliš žluťoučký kůň O'Brien", "'") & ")", gMDBconfig, False)
        CommandODBC("INSERT INTO Stamp (D, T) VALUES (" & GetDateValue(vDate) & ", " & GetStrValue(DBNull.Value, "'") & ")", gMDBconfig, False)
        ' @@IDENTITY gives the last autonumber issued on this connection, which is 2 after the two
        ' inserts.
        Assert.Equal(2, CInt(Rows("SELECT @@IDENTITY as insert_id")(0)(0)))
        ' Only row 1 matches the full date-time literal, because row 2 was written with
        ' GetDateValue and keeps just the date, as the next assertion shows.
        Dim vRow As Object() = Rows("SELECT Id, D, T, Format(D, 'yyyyMMdd') FROM Stamp WHERE D=" & GetDateTimeValue(vDate))(0)
        Assert.Equal({1, vDate, "Příliš žluťoučký kůň O'Brien", "20240305"}, vRow)
        Assert.Equal(vDate.Date, Rows("SELECT D FROM Stamp WHERE Format(D, 'yyyyMMdd')<='20240305' AND Id=2")(0)(0))

        ' Default as a column name; isnull() is -1 for true (Global.8.VB:296).
        CommandODBC("INSERT INTO Filter (Name, Subject, Location, Body, Other, Default, DaysStart, DaysEnd, Week, Toolbar) VALUES ('A', '', '', '', '', 1, 0, 0, NULL, NULL)", gMDBconfig, False)
        CommandODBC("INSERT INTO Filter (Name, Subject, Location, Body, Other, Default, DaysStart, DaysEnd, Week, Toolbar) VALUES ('B', '', '', '', '', 1, 0, 0, '1111100', 0)", gMDBconfig, False)
        CommandODBC("UPDATE Filter SET Default=0", gMDBconfig, False)
        ' Only A qualifies: its NULL Toolbar makes isnull() give -1, while B has 0. After the
        ' update, Default reads back as a Short 0.
        Assert.Equal({"A", 0S}, Assert.Single(Rows("SELECT Name, Default FROM Filter WHERE isnull(Toolbar)=-1 OR Toolbar=1 ORDER BY Name")))

        ' instr(path + file, ...) finds a report file listed as a calendar, in any letter case.
        SaveAddition(1, gUserPath, "report1.mdb")
        File.WriteAllText(gUserPath & "REPORT1.MDB", "")
        File.WriteAllText(gUserPath & "REPORT2.MDB", "")
        ' REPORT1 survives because it is registered in lower case with SaveAddition; REPORT2 is
        ' not listed and is deleted.
        DeleteReportFiles()
        Assert.True(File.Exists(gUserPath & "REPORT1.MDB"))
        Assert.False(File.Exists(gUserPath & "REPORT2.MDB"))
    End Sub

    ' A new calendar file gets the program's tables and the Location index (AddNewTab) and keeps
    ' its rows and index through compaction (FrmMain.5.vb).
    <Fact>
    Public Sub CalendarFileGetsTablesAndIndexAndSurvivesCompaction()
        Dim vFile As String = gUserPath & "OBECNY.MDB", vCopy As String = gUserPath & "1234567.MDB"
        ' Catalog.Create makes the empty MDB and returns an open ADO connection, which is closed
        ' so that ODBC can open the file.
        Dim vConnection As ADODB.Connection = New ADOX.Catalog().Create(cConnCreateMDB & vFile)
        vConnection.Close()
        Dim vCalendar As OdbcConnection = Nothing
        OpenODBC(cConnectionMDB & vFile, vCalendar)
        CommandODBC("CREATE TABLE Event (EventID INTEGER PRIMARY KEY AUTOINCREMENT, StartDateTime DATETIME, Subject VARCHAR(255), Location VARCHAR(255))", vCalendar, False)
        For i As Integer = 1 To 3
            CommandODBC("INSERT INTO Event (StartDateTime, Subject, Location) VALUES (" & GetDateTimeValue(#3/5/2024 7:00:00 AM#.AddDays(i)) & ", 'Porada č. " & i & "', 'Zasedačka')", vCalendar, False)
        Next
        vCalendar.Close()

        ' AddNewTab is not public, so it is looked up by reflection as a static, non-public method
        ' of the Global module.
        Dim vAddNewTab As MethodInfo = GetType(FrmMain).Assembly.GetType("WindowsApplication1.Global").GetMethod("AddNewTab", BindingFlags.NonPublic Or BindingFlags.Static)
        vAddNewTab.Invoke(Nothing, {vFile})
        ' The second call must not add duplicates; the lists below expect each table and index
        ' exactly once.
        vAddNewTab.Invoke(Nothing, {vFile})

        File.Copy(vFile, vCopy)
        ' The original is removed because the compacted copy is written to its name.
        File.Delete(vFile)
        Dim vEngine As New JRO.JetEngine
        vEngine.CompactDatabase(cConnCreateMDB & vCopy, cConnCreateMDB & vFile)

        Dim vCatalog As New ADOX.Catalog, vOpen As New ADODB.Connection
        vOpen.Open(cConnCreateMDB & vFile)
        vCatalog.ActiveConnection = vOpen
        Dim vTables As New List(Of String), vIndexes As New List(Of String)
        For Each vTable As ADOX.Table In vCatalog.Tables
            ' Only tables of type "TABLE" are named, but indexes are collected from every table
            ' the catalog lists.
            If vTable.Type = "TABLE" Then vTables.Add(vTable.Name)
            For Each vIndex As ADOX.Index In vTable.Indexes
                ' Each index is recorded as Table.Index(FirstColumn) followed by its Unique flag,
                ' for example "Event.Location(Location)False".
                vIndexes.Add(vTable.Name & "." & vIndex.Name & "(" & vIndex.Columns(0).Name & ")" & vIndex.Unique)
            Next
        Next
        vOpen.Close()
        Assert.Equal({"Attribute2Color", "ConfigDatabase", "Event"}, vTables)
        Assert.Equal({"Attribute2Color.Id(Id)True", "ConfigDatabase.Id(Id)True", "Event.Location(Location)False"}, vIndexes)

        OpenODBC(cConnectionMDB & vFile, vCalendar)
        ' EventID 3 is the third insert, i = 3, so 5 March plus three days gives 8 March at 7:00.
        Assert.Equal({"Porada č. 3", #3/8/2024 7:00:00 AM#}, Rows("SELECT Subject, StartDateTime FROM Event WHERE EventID=3", vCalendar)(0))
        Assert.Equal(3, CInt(Rows("SELECT count(*) FROM Event", vCalendar)(0)(0)))
        vCalendar.Close()
    End Sub

End Class
