' Fills a location list and two image combo boxes (types and attributes) from ODBC readers, and
' keeps arrays of selected zero-based item indexes (database ID minus 1) for multi-selection
' buttons. Load runs locations, types and attributes in turn, and each step is skipped while its
' target control field is Nothing, so callers must assign the public fields first. A selection
' array of Nothing means no filter: either nothing was chosen or every item was. Arrays are filled
' from context menu check marks or from a comma-separated string, turned back into that string by
' GetTypeAttributeOther, and shown on a button by SetCmdText.
Imports FLib
Imports DayCtrl.AnalogClock
Imports FormLibrary

Public Class LoadObjects
    ''' <summary>
    ''' Subtracted from each database ID to form a combo item's value; the default of 1 makes values
    ''' zero-based.
    ''' </summary>
    Dim _Correction As Byte

    ''' <summary>
    ''' Late-bound, so any control whose Items collection supports Clear and Add works here.
    ''' </summary>
    Public Locations As Object
    Public BlankText As String
    Public FillText As String
    ''' <summary>
    ''' When set, added as the first combo entry with image index -1, ahead of the database rows.
    ''' </summary>
    Public Everything As String

    Public MyComboType As FormLibrary.ImageComboBox
    Public MyComboAttribute As FormLibrary.ImageComboBox

    Public CmdTypes As Button
    Public CmdAttributes As Button

    Public ContextMenuStrip As ContextMenuStrip

    ''' <summary>
    ''' Zero-based selected indexes; Nothing stands for all items.
    ''' </summary>
    Public TypesTab2() As Integer
    Public TypesTab3() As Integer
    Public AttributesTab2() As Integer
    Public AttributesTab3() As Integer

    ''' <summary>
    ''' False only while SetCmdText is changing a button's text and font.
    ''' </summary>
    Public AllObjectsLoaded As Boolean

    Sub New(Optional ByVal pCorrection As Byte = 1)
        _Correction = pCorrection
    End Sub

    Sub Load()
        LoadLocations()
        LoadTypes()
        LoadAttributes()
    End Sub

    Sub LoadLocations()
        If Not IsNothing(Locations) Then
            InitLocations()
        End If
    End Sub

    Sub LoadTypes()
        If Not IsNothing(MyComboType) Then
            InitMyCombo("Type2", MyComboType)
        End If
    End Sub

    Sub LoadAttributes()
        If Not IsNothing(MyComboAttribute) Then
            InitMyCombo("Attribute2", MyComboAttribute, CmdAttributes, AttributesTab2, AttributesTab3)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the array from checked menu items whose numeric Tag is above -1; items tagged -1
    ''' count neither as choices nor as selections. Example: five tagged items with tags 0 and 3
    ''' checked give {0,3}; all five checked gives Nothing.
    ''' </summary>
    Sub AddMultiTabItems(ByRef pMultiTab() As Integer, ByRef pCmd As Button)
        Dim vItem As ToolStripMenuItem
        Dim vCount As Integer

        pMultiTab = Nothing

        For Each vItem In ContextMenuStrip.Items
            If vItem.Tag > -1 Then
                vCount += 1
                If vItem.Checked Then
                    AddMultiTabItem(vItem.Tag, pMultiTab)
                End If
            End If
        Next vItem

        If IsNothing(pMultiTab) OrElse vCount = pMultiTab.Length Then
            pMultiTab = Nothing
        End If

        SetCmdText(pMultiTab, pCmd)
    End Sub

    ''' <summary>
    ''' Linear search; when pMultiTab is Nothing or the value is absent, the function falls through
    ''' to its default False.
    ''' </summary>
    Function SelectedItem(ByVal pItem As Integer, ByVal pMultiTab() As Integer) As Boolean
        If Not IsNothing(pMultiTab) Then
            Dim vItem As Integer

            For vItem = 0 To pMultiTab.Length - 1
                If pMultiTab(vItem) = pItem Then
                    Return True
                End If
            Next vItem
        End If
    End Function

    ''' <summary>
    ''' Converts to a one-based comma list, so {0,3} becomes "1,4"; Nothing becomes "0", which
    ''' GetTypeAttributeDefinition reads back as no filter.
    ''' </summary>
    Function GetTypeAttributeOther(ByVal pMultiTab() As Integer) As String
        Dim vItem As Integer

        If IsNothing(pMultiTab) Then
            GetTypeAttributeOther = "0"
        Else
            GetTypeAttributeOther = ""

            For vItem = 0 To pMultiTab.Length - 1
                If vItem > 0 Then
                    GetTypeAttributeOther &= ","
                End If
                GetTypeAttributeOther &= CStr(pMultiTab(vItem) + 1)
            Next vItem
        End If
    End Function

    ''' <summary>
    ''' Parses the GetTypeAttributeOther format. For "1,4": the comma at position 2 adds Val("1")-1
    ''' = 0 and moves vBegin to 3; after the loop the tail "4" adds 3, giving {0,3}.
    ''' </summary>
    Sub GetTypeAttributeDefinition(ByVal pText As String, ByRef pMultiTab() As Integer, ByRef pCmd As Button)
        Dim vBegin As Integer
        Dim vItem As Integer

        pMultiTab = Nothing

        If pText.Length > 0 AndAlso pText <> "0" Then
            vBegin = 1
            For vItem = 2 To pText.Length
                If Mid(pText, vItem, 1) = "," Then
                    AddMultiTabItem(Val(Mid(pText, vBegin, vItem - vBegin)) - 1, pMultiTab)
                    vBegin = vItem + 1
                    vItem = vItem + 1
                End If
            Next vItem

            AddMultiTabItem(Val(Mid(pText, vBegin, pText.Length + 1 - vBegin)) - 1, pMultiTab)
        End If

        ' RefreshMultiTabItems compares pCmd.Name with CmdTypes.Name, so CmdTypes must be assigned
        ' before this is called.
        RefreshMultiTabItems(pMultiTab, pCmd)
    End Sub

    Private Sub InitLocations()
        Dim vRs As Odbc.OdbcDataReader

        ' Blank and fill entries are added before the data rows so they keep the top positions.
        With Locations
            .Items.Clear()
            If Not IsNothing(BlankText) Then
                .Items.Add(BlankText)
            End If
            If Not IsNothing(FillText) Then
                .Items.Add(FillText)
            End If
        End With

        ' A config value of 0 reads names from the Location table; any other value lists the
        ' distinct non-empty Location values of the event table through a separately opened Access
        ' connection.
        If LoadConfig(85, False, "VALUES.CFG") = 0 Then
            SelectODBC("SELECT * FROM Location ORDER BY Name", gMDBconfig, vRs, False)
            Do While vRs.Read
                Locations.Items.Add(GetStrValue(vRs("NAME"), ""))
            Loop
            vRs.Close()
        Else
            Dim vDBConfig As Odbc.OdbcConnection

            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" + DecodePath(Nothing) + DecodeFile(Nothing), vDBConfig)
            SelectODBC("SELECT Location FROM event WHERE Location<>'' GROUP BY Location", vDBConfig, vRs, False)
            Do While vRs.Read
                Locations.Items.Add(GetStrValue(vRs("Location"), ""))
            Loop

            ' The extra connection is owned here and closed once its rows have been read.
            If Not IsNothing(vDBConfig) AndAlso vDBConfig.State = ConnectionState.Open Then
                vDBConfig.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The previous selection index is remembered before the items are cleared. Image indexes count
    ''' rows from 0, so the nth row's item points to the nth image added to the new ImageList.
    ''' </summary>
    Private Sub InitMyCombo(ByVal pTab As String, ByVal pMyCombo As ImageComboBox, Optional ByRef pCmd As Button = Nothing, Optional ByRef pMultiTab2() As Integer = Nothing, Optional ByRef pMultiTab3() As Integer = Nothing)
        Dim vRs As Odbc.OdbcDataReader
        Dim vSelectedIndex, vItem As Integer
        Dim vMultiTab2(), vMultiTab3() As Integer

        Try
            vSelectedIndex = 0
            vItem = -1
            With pMyCombo
                If .Items.Count > 0 Then
                    vSelectedIndex = .MySelectedIndex
                End If
                .Items.Clear()

                .ImageList = New ImageList
                With .ImageList
                    .ImageSize = New Size(16, 16)
                    .ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
                End With
                If Not IsNothing(Everything) Then
                    .Items.Add(New ComboBoxIconItem(Everything, -1, 0))
                End If
                GetTypeAttributeItems(pTab, vRs)
                Do While vRs.Read
                    vItem += 1
                    With .ImageList.Images
                        If pTab = "Type2" Then
                            .Add(GetEventTypeImage(vItem))
                        Else
                            .Add(GetImageItem(System.Drawing.Color.FromArgb(vRs("COLOR")), 16))
                        End If
                    End With
                    .Items.Add(New ComboBoxIconItem(GetStrValue(vRs("NAME"), ""), vItem, vRs("ID") - _Correction))
                    ' Copies only those earlier selections that still exist in the data into fresh
                    ' arrays, so IDs no longer returned drop out of the selection.
                    Call ModifyMultiTab(vRs("ID") - 1, pMultiTab2, pCmd, vMultiTab2)
                    Call ModifyMultiTab(vRs("ID") - 1, pMultiTab3, pCmd, vMultiTab3)
                Loop
                vRs.Close()
                ' Restoring the old index can fail when the list is now shorter; the selection is
                ' then cleared.
                Try
                    .MySelectedIndex = vSelectedIndex
                Catch vExc As Exception
                    .SelectedIndex = -1
                End Try
            End With

            If Not IsNothing(pCmd) Then
                ' Arrays are replaced only when the caller supplied one, so a Nothing argument
                ' stays Nothing.
                If Not IsNothing(pMultiTab2) Then
                    pMultiTab2 = vMultiTab2
                End If
                If Not IsNothing(pMultiTab3) Then
                    pMultiTab3 = vMultiTab3
                End If
                ' Both arrays are normalised, but only the one matching config value 2 or 3
                ' updates the button text.
                RefreshMultiTabItems(pMultiTab2, pCmd, Load2Config(17, False, "VALUES2.CFG") = 2)
                RefreshMultiTabItems(pMultiTab3, pCmd, Load2Config(17, False, "VALUES2.CFG") = 3)
            End If
        Catch vExc As Exception
            ' Any failure while loading is reported through AlertError rather than passed to the
            ' caller.
            AlertError(vExc, Nothing)
        End Try
    End Sub

    Private Sub ModifyMultiTab(ByVal pItem As Integer, ByVal pSourceTab() As Integer, ByVal pCmd As Button, ByRef pTargetTab() As Integer)
        ' Without a button, nothing is copied and the target stays Nothing.
        If Not IsNothing(pCmd) AndAlso Not IsNothing(pSourceTab) Then
            Dim vTab As Integer

            For vTab = 0 To pSourceTab.Length - 1
                If pSourceTab(vTab) = pItem Then
                    If IsNothing(pTargetTab) Then
                        ReDim pTargetTab(0)
                    Else
                        ReDim Preserve pTargetTab(pTargetTab.Length)
                    End If
                    pTargetTab(pTargetTab.Length - 1) = pItem
                    ' Exit For appends the item once even if the source holds it twice.
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Grows the array by one element per call; Nothing becomes a one-element array.
    ''' </summary>
    Private Sub AddMultiTabItem(ByVal pItem As Integer, ByRef pMultiTab() As Integer)
        If IsNothing(pMultiTab) Then
            ReDim pMultiTab(0)
        Else
            ReDim Preserve pMultiTab(pMultiTab.Length)
        End If

        pMultiTab(pMultiTab.Length - 1) = pItem
    End Sub

    Private Sub RefreshMultiTabItems(ByRef pMultiTab() As Integer, ByRef pCmd As Button, Optional ByVal pSetCmd As Boolean = True)
        Dim vRs As Odbc.OdbcDataReader
        Dim vCount, vSelectedCount As Integer

        If pCmd.Name = CmdTypes.Name Then
            GetTypeAttributeItems("Type2", vRs)
        Else
            GetTypeAttributeItems("Attribute2", vRs)
        End If

        ' Counts every row; if the array length equals that count, the selection covers everything
        ' and is reset to Nothing. Example: four rows and {0,1,2,3} give Nothing.
        Do While vRs.Read
            vCount += 1
            If SelectedItem(vRs("ID") - 1, pMultiTab) Then
                vSelectedCount += 1
            End If
        Loop
        vRs.Close()

        If IsNothing(pMultiTab) OrElse vCount = pMultiTab.Length Then
            pMultiTab = Nothing
        End If

        If pSetCmd Then
            SetCmdText(pMultiTab, pCmd)
        End If
    End Sub

    ''' <summary>
    ''' Nothing shows the translated "all" text in lower case, without its &amp; accelerator, in a
    ''' regular font; otherwise the label, a colon and the count appear in bold, e.g. {0,3} shows
    ''' count 2.
    ''' </summary>
    Sub SetCmdText(ByVal pMultiTab() As Integer, ByRef pCmd As Button)
        AllObjectsLoaded = False
        With pCmd
            If IsNothing(pMultiTab) Then
                .Text = TranslateText(26, "&Vše", Nothing).Replace("&", "").ToLower

                .Font = New System.Drawing.Font(.Font, FontStyle.Regular)
            Else
                .Text = TranslateText(359, "záznamů", Nothing).ToLower + Colon() + " " + CStr(pMultiTab.Length)

                .Font = New System.Drawing.Font(.Font, FontStyle.Bold)
            End If
        End With
        AllObjectsLoaded = True
    End Sub

End Class
