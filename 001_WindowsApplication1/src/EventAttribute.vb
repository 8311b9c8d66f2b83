''' <summary>
''' Handles the user actions on a list view of event attributes (create, rename, pick a color, reset
''' a color, move up or down, delete), each as a subclass of one template. A caller passes the list
''' view and a second ODBC connection to SetProperties, then calls Process. Process runs the
''' subclass's Body, runs Footer only when Body reports a change, and always refocuses and repaints
''' the list. Each row keeps the name as its text, an ARGB color in subitem 1, the Id in subitem 2,
''' the position in subitem 3 and its SmallImageList slot in subitem 4. Changes go to the gMDBconfig
''' database, and rows with Id above 11 are also handed to CopyRecords for CnMDB.
''' </summary>
Public Class EventAttributeClass
    ''' <summary>
    ''' The Tag of this list view is used by the create and delete actions as the index of the last
    ''' image in its SmallImageList.
    ''' </summary>
    Protected TabAttributes As ListView
    Protected CopyRecords As CopyRecords = New CopyRecords
    Protected CnMDB As Odbc.OdbcConnection

    Public Sub SetProperties(ByRef pTabAttributes As ListView, ByVal pCnMDB As Odbc.OdbcConnection)
        TabAttributes = pTabAttributes
        CnMDB = pCnMDB
    End Sub

    Public Sub Process()
        Dim lClosedConnection As Boolean

        ' Body returns False when nothing was selected or the user cancelled, so Footer is
        ' skipped, but the refresh below still runs.
        lClosedConnection = Body()
        If lClosedConnection = True Then
            Footer()
        End If

        With TabAttributes
            .Select()
            .Update()
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' An empty function returns False, so the base class by itself only refreshes the list.
    ''' </summary>
    Protected Overridable Function Body() As Boolean
    End Function

    Protected Overridable Sub Footer()
        UpdateFormsObjects(True, "A")
    End Sub
End Class

Public Class EventAttributeClassColor
    Inherits EventAttributeClass

    Protected Overrides Function Body() As Boolean
        ' With no selected row, Body falls through and returns False.
        If TabAttributes.SelectedItems.Count > 0 Then
            Return BodyColor()
        End If
    End Function

    Protected Overridable Function BodyColor() As Boolean
        With FrmMain
            ' Subitem 1 holds a signed ARGB integer as text, and Val then CInt turn it back into a
            ' Color so the dialog opens on the current color.
            .ColorDialog.Color = System.Drawing.Color.FromArgb(CInt(Val(TabAttributes.SelectedItems(0).SubItems(1).Text)))

            If .ColorDialog.ShowDialog() = DialogResult.OK Then
                FrmEventAttribute.Update()

                TabAttributes.SelectedItems(0).SubItems(1).Text = .ColorDialog.Color.ToArgb

                ' The swatch in the row's own slot is replaced in place, so the image indices of
                ' other rows stay valid.
                Dim Index As Integer = TabAttributes.SelectedItems(0).SubItems(4).Text
                TabAttributes.SmallImageList.Images(Index) = GetImageItem(.ColorDialog.Color, 20)

                SaveColor()

                Return True
            End If
        End With
    End Function

    Protected Sub SaveColor()
        With TabAttributes.SelectedItems(0)
            ' The update always goes to gMDBconfig. The copy filter Id>11 means rows with Id up to
            ' 11 are never copied to CnMDB.
            CommandODBC("UPDATE Attribute2Color SET Color=" & .SubItems(1).Text & _
                        " WHERE Id=" & .SubItems(2).Text, _
                        gMDBconfig, False, False)
            If IsCalendarEventAttributeTab(False, True, False, Nothing) = True Then
                CopyRecords.Copy(gMDBconfig, CnMDB, "Attribute2Color", " WHERE Id>11 AND Id=" & .SubItems(2).Text, 0, True, Nothing, 0, True)
            End If
        End With
    End Sub

    Protected Overrides Sub Footer()
        ' Calendar labels are rebuilt from the list before the shared base footer runs.
        SetNewEventAttributeColor()
        MyBase.Footer()
    End Sub

    Private Sub SetNewEventAttributeColor()
        With FrmMain
            Dim labelclrs As XtremeCalendarControl.CalendarEventLabels = .CalendarControl.DataProvider.LabelList()

            ' Clearing first and re-adding every row keeps the calendar labels equal to the list.
            ' Label ids are zero-based, so Id 12 becomes label 11.
            labelclrs.RemoveAll()

            For Each Item As ListViewItem In TabAttributes.Items
                labelclrs.AddLabel(CInt(Val(Item.SubItems(2).Text) - 1), GetBgrRgbColor(CInt(Item.SubItems(1).Text), 2), Item.Text)
            Next

            labelclrs = Nothing

            SetWeekMask()
        End With
    End Sub
End Class

Public Class EventAttributeClassDefaultColor
    Inherits EventAttributeClassColor

    Protected Overrides Function BodyColor() As Boolean
        If MsgBox(TranslateText(486, "Přejete si nastavit výchozí barvu?", Nothing), vbCritical + vbQuestion + vbYesNo, gExclamation) = MsgBoxResult.Yes Then
            FrmEventAttribute.Update()

            With TabAttributes
                ' The default comes from GetRgbColorAttribute for the zero-based label id, so Id 5
                ' asks for entry 4. It is stored as ARGB text, the same as a chosen color.
                .SelectedItems(0).SubItems(1).Text = GetRgbColorAttribute(CInt(Val(.SelectedItems(0).SubItems(2).Text) - 1)).ToArgb


                Dim Index As Integer = .SelectedItems(0).SubItems(4).Text
                .SmallImageList.Images(Index) = GetImageItem(Color.FromArgb(.SelectedItems(0).SubItems(1).Text), 20)
            End With

            SaveColor()

            Return True
        End If
    End Function
End Class

Public Class EventAttributeClassDelete
    Inherits EventAttributeClassColor

    Protected Overrides Function Body() As Boolean
        ' Only rows with Id above 11 can be deleted. The prompt defaults to No, and because
        ' AndAlso short-circuits, DeletingApproved runs only after Yes.
        If TabAttributes.SelectedItems.Count > 0 AndAlso Val(TabAttributes.SelectedItems(0).SubItems(2).Text) > 11 Then
            If MsgBox(Replace(TranslateText(484, "Přejete si smazat vlastnost události ""#""?", Nothing), "#", TabAttributes.SelectedItems(0).Text), vbCritical + vbQuestion + vbDefaultButton2 + vbYesNo, gExclamation) = MsgBoxResult.Yes AndAlso DeletingApproved(TabAttributes.SelectedItems(0).SubItems(2).Text) = True Then
                FrmEventAttribute.Update()

                With TabAttributes
                    CopyRecords.Delete(gMDBconfig, CnMDB, "Attribute2Color", " WHERE Id>11 AND Id=" & .SelectedItems(0).SubItems(2).Text)
                    ' Tag is the last image index. Only when the deleted row owns that last image
                    ' is the image removed and Tag lowered, so the slots of the remaining rows
                    ' keep their meaning.
                    If .SelectedItems(0).SubItems(4).Text = .Tag Then
                        .SmallImageList.Images.RemoveAt(.Tag)
                        .Tag -= 1
                    End If
                End With

                DeleteRecord(TabAttributes)

                Return True
            End If
        End If
    End Function

    Private Function DeletingApproved(ByVal pID As Integer) As Boolean
        Dim Cursor As Odbc.OdbcDataReader

        ' Event label ids are Id minus 1. If setting 66 in VALUES.CFG equals that label, deletion
        ' is refused and Exit Function leaves the result False.
        If LoadConfig(66, False, "VALUES.CFG") = pID - 1 Then
            MsgBox(Replace(TranslateText(487, "Vlastnost události ""#"" je výchozí volbou nových událostí a proto ji nelze smazat!", Nothing), "#", TabAttributes.SelectedItems(0).Text), vbExclamation, gExclamation)
            Exit Function
        End If

        SelectODBC("SELECT count(*) FROM Event WHERE LabelID=" & pID - 1, CnMDB, Cursor, False)

        ' Approval needs a row to be read, a non-null count and a count of zero events using the
        ' label.
        DeletingApproved = CBool(Cursor.Read = True AndAlso IsDBNull(Cursor(0)) = False AndAlso Cursor(0) = 0)

        If DeletingApproved = False Then
            MsgBox(Replace(TranslateText(488, "Vlastnost události ""#"" používá některá z již založených událostí a proto ji nelze smazat!", Nothing), "#", TabAttributes.SelectedItems(0).Text), vbExclamation, gExclamation)
        End If

        ' The reader is closed before the filter checks, which open their own readers.
        Cursor.Close()

        ' The filter tables are checked in order and stop at the first refusal, so at most one
        ' message is shown.
        If DeletingApproved = True Then
            DeletingApproved = DeletingFilterApproved("Filter", pID)
            If DeletingApproved = True Then
                DeletingApproved = DeletingFilterApproved("Filter2", pID)
                If DeletingApproved = True Then
                    DeletingApproved = DeletingFilterApproved("Filter3", pID)
                End If
            End If
        End If
    End Function

    Private Function DeletingFilterApproved(ByVal pTabFilter As String, ByVal pID As Integer) As Boolean
        Dim Cursor As Odbc.OdbcDataReader
        Dim Vars As String
        Dim TextNow As String
        Dim Pos As Integer
        Dim i As Integer

        ' Starts True, so an empty filter table approves. The first row that references pID sets
        ' False and ends the loop.
        DeletingFilterApproved = True

        SelectODBC("SELECT Other FROM " & pTabFilter & " ORDER BY Name", gMDBconfig, Cursor, False)

        While Cursor.Read
            Vars = Cursor.Item("OTHER")
            TextNow = Nothing
            Pos = 0

            ' Each of the six calls to GetOtherItem advances Pos through Vars, and TextNow keeps
            ' what the sixth call left. That value is compared below.
            For i = 0 To 5
                GetOtherItem(Vars, TextNow, Pos)
            Next

            ' In Filter the value is read as one number through Val and compared with pID itself,
            ' not pID minus 1. The other tables hold a comma list.
            If pTabFilter = "Filter" Then
                DeletingFilterApproved = CBool(Val(TextNow) <> pID)
            Else
                DeletingFilterApproved = NoAttributeDefinition(TextNow, pID)
            End If

            If DeletingFilterApproved = False Then
                MsgBox(Replace(TranslateText(489, "Vlastnost události ""#"" používá některá z definic hledání událostí a proto ji nelze smazat!", Nothing), "#", TabAttributes.SelectedItems(0).Text), vbExclamation, gExclamation)
                Exit While
            End If
        End While

        Cursor.Close()
    End Function

    Private Function NoAttributeDefinition(ByVal pText As String, ByVal pID As Integer) As Boolean
        Dim uC As Integer
        Dim oC As Integer

        NoAttributeDefinition = True

        ' An empty text or "0" means no attributes are listed, so the result stays True.
        If pText.Length > 0 AndAlso pText <> "0" Then
            uC = 1
            For oC = 2 To pText.Length
                If Mid(pText, oC, 1) = "," Then
                    ' uC marks the start of the current token. Each comma closes the token from uC
                    ' up to the character before the comma.
                    If Val(Mid(pText, uC, oC - uC)) = pID Then
                        NoAttributeDefinition = False
                        Exit For
                    End If
                    uC = oC + 1
                    ' The extra step skips the character after the comma, which starts the next
                    ' token. For "3,12,15" and pID 12, the comma at 5 closes Mid(3,2) = "12",
                    ' which gives False.
                    oC += 1
                End If
            Next

            ' The token after the last comma has no closing comma. For "3,12,15" and pID 15, uC
            ' ends at 6 and Mid(6,2) = "15" matches.
            If NoAttributeDefinition = True AndAlso Val(Mid(pText, uC, pText.Length + 1 - uC)) = pID Then
                NoAttributeDefinition = False
            End If
        End If
    End Function
End Class

Public Class EventAttributeClassDown
    Inherits EventAttributeClassUp

    Public Sub New()
        MyBase.New()
        ' The base constructor sets -1 first. Overwriting it with 1 makes BodyMove swap with the
        ' row below.
        Direction = 1
    End Sub

    Protected Overrides Function MovingApproved() As Boolean
        ' The last row cannot move down.
        Return TabAttributes.SelectedItems(0).Index < TabAttributes.Items.Count - 1
    End Function
End Class

Public Class EventAttributeClassNew
    Inherits EventAttributeClass

    Protected Overrides Function Body() As Boolean
        Dim Name As New FrmName

        With Name
            .Tag = "A"
            .Text = TranslateText(483, "Nová vlastnost události", Nothing)
        End With

        If Name.ShowDialog = DialogResult.OK Then
            FrmEventAttribute.Update()

            With TabAttributes
                ' Tag is raised before Add, so it equals the index of the image that Add appends
                ' at the end.
                .Tag += 1

                Dim Index As Integer = .Tag
                .SmallImageList.Images.Add(GetImageItem(Color.White, 16))

                Dim Zaznam As New ListViewItem(Name.TxtName.Text.TrimEnd, Index)

                With Zaznam.SubItems
                    .Add(Color.White.ToArgb)
                    ' The Id is the smallest free Id and the Position is one past the largest
                    ' position.
                    .Add(FirstActiveRecord(2))
                    .Add(LastActiveRecord(3))
                    .Add(Index)
                End With

                Zaznam.Font = New Font(.Font, FontStyle.Bold)

                .Items.Add(Zaznam)

                SelectLastRecord(TabAttributes)


                With Zaznam
                    CommandODBC("INSERT INTO Attribute2Color (Id, Name, Color, Position) VALUES (" & .SubItems(2).Text & ", " & _
                               GetStrValue(Name.TxtName.Text, "'") & ", " & .SubItems(1).Text & ", " & .SubItems(3).Text & ")", gMDBconfig, False, False)
                    ' As in SaveColor, only an Id above 11 passes the copy filter.
                    If IsCalendarEventAttributeTab(False, True, False, Nothing) = True Then
                        CopyRecords.Copy(gMDBconfig, CnMDB, "Attribute2Color", " WHERE Id>11 AND Id=" & .SubItems(2).Text, 0, True, Nothing, 0, True)
                    End If
                End With


            End With

            Return True
        End If
    End Function

    Private Function FirstActiveRecord(ByVal pItem As Byte) As Integer
        Dim Pole() As Object

        For Each Item As ListViewItem In TabAttributes.Items
            If IsNothing(Pole) Then
                ReDim Pole(0)
            Else
                ReDim Preserve Pole(Pole.Length)
            End If

            ' Val reads each value, so text that is not numeric counts as 0.
            Pole(Pole.Length - 1) = Val(Item.SubItems(pItem).Text)
        Next

        If IsNothing(Pole) = False Then
            ' The gap search below expects the values in ascending order.
            BubbleSortSingl(Pole)

            ' The loop stops at the first slot whose value is larger than its one-based place. For
            ' Ids 1,2,3,5 it stops at 3 and returns 4. For 1,2,3 it runs out with 3 and also
            ' returns 4.
            For FirstActiveRecord = 0 To Pole.Length - 1
                If Pole(FirstActiveRecord) > FirstActiveRecord + 1 Then
                    Exit For
                End If
            Next
        End If

        ' Converts the zero-based result to an Id. An empty list yields 1.
        FirstActiveRecord += 1
    End Function

    Private Function LastActiveRecord(ByVal pItem As Byte) As Integer
        For Each Item As ListViewItem In TabAttributes.Items
            ' For positions 1,2,5 the result is 6, and an empty list gives 1.
            LastActiveRecord = Math.Max(LastActiveRecord, Val(Item.SubItems(pItem).Text))
        Next

        LastActiveRecord += 1
    End Function
End Class

Public Class EventAttributeClassRename
    Inherits EventAttributeClass

    Protected Overrides Function Body() As Boolean
        Dim Name As FrmName
        Dim Zaznam As ListViewItem

        If TabAttributes.SelectedItems.Count > 0 Then
            Name = New FrmName

            With Name
                .Tag = "A"
                .Text = TranslateText(258, "Přejmenovat vlastnost události", Nothing)
                .TxtName.Text = TabAttributes.SelectedItems(0).Text
            End With

            If Name.ShowDialog = DialogResult.OK Then
                Zaznam = TabAttributes.SelectedItems(0)

                FrmEventAttribute.Update()

                Zaznam.Text = Name.TxtName.Text
                ' Ids up to 11 keep a name for each language in Attribute2, keyed by
                ' gActualLanguage. Higher Ids keep one name in Attribute2Color, which is copied
                ' like other changes.
                If Val(Zaznam.SubItems(2).Text) > 11 Then
                    CommandODBC("UPDATE Attribute2Color SET Name=" & GetStrValue(Name.TxtName.Text, "'") & _
                            " WHERE Id=" & Zaznam.SubItems(2).Text, gMDBconfig, False, False)
                    If IsCalendarEventAttributeTab(False, True, False, Nothing) = True Then
                        CopyRecords.Copy(gMDBconfig, CnMDB, "Attribute2Color", " WHERE Id>11 AND Id=" & Zaznam.SubItems(2).Text, 0, True, Nothing, 0, True)
                    End If
                Else
                    CommandODBC("UPDATE Attribute2 SET Name=" & GetStrValue(Name.TxtName.Text, "'") & _
                            " WHERE Country=" & GetStrValue(gActualLanguage, "'") & " AND Id=" & Zaznam.SubItems(2).Text, gMDBconfig, False, False)
                End If

                Return True
            End If
        End If
    End Function
End Class

Public Class EventAttributeClassUp
    Inherits EventAttributeClass

    ''' <summary>
    ''' Added to the selected row's index to find the neighbor: -1 here, 1 in the Down subclass.
    ''' </summary>
    Protected Direction As Integer

    Public Sub New()
        Direction = -1
    End Sub

    Protected Overrides Function Body() As Boolean
        If TabAttributes.SelectedItems.Count > 0 Then
            Return BodyMove()
        End If
    End Function

    Protected Overridable Function MovingApproved() As Boolean
        ' The first row cannot move up.
        Return TabAttributes.SelectedItems(0).Index > 0
    End Function

    Protected Function BodyMove() As Boolean
        Dim Zaznam1 As ListViewItem
        Dim Zaznam2 As ListViewItem
        Dim Polozka1 As ListViewItem.ListViewSubItem
        Dim Polozka2 As ListViewItem.ListViewSubItem
        Dim Index As Integer
        Dim uIndex As Integer

        BodyMove = MovingApproved()
        If BodyMove = True Then
            ' Zaznam1 takes the selected row's name, color and Id but the neighbor's Position, and
            ' Zaznam2 takes the reverse. Only subitems 0 to 3 are built, so each row keeps its own
            ' image slot in subitem 4.
            Zaznam1 = New ListViewItem(TabAttributes.SelectedItems(0).Text, TabAttributes.Items(TabAttributes.SelectedItems(0).Index + Direction).SubItems(4).Text)

            With Zaznam1.SubItems
                .Add(TabAttributes.SelectedItems(0).SubItems(1).Text)
                .Add(TabAttributes.SelectedItems(0).SubItems(2).Text)
                .Add(TabAttributes.Items(TabAttributes.SelectedItems(0).Index + Direction).SubItems(3).Text)
            End With

            Zaznam1.Font = TabAttributes.SelectedItems(0).Font

            Zaznam2 = New ListViewItem(TabAttributes.Items(TabAttributes.SelectedItems(0).Index + Direction).Text, TabAttributes.SelectedItems(0).SubItems(4).Text)

            With Zaznam2.SubItems
                .Add(TabAttributes.Items(TabAttributes.SelectedItems(0).Index + Direction).SubItems(1).Text)
                .Add(TabAttributes.Items(TabAttributes.SelectedItems(0).Index + Direction).SubItems(2).Text)
                .Add(TabAttributes.SelectedItems(0).SubItems(3).Text)
            End With

            Zaznam2.Font = TabAttributes.Items(TabAttributes.SelectedItems(0).Index + Direction).Font

            With TabAttributes
                uIndex = -1
                For Each Polozka1 In Zaznam2.SubItems
                    uIndex += 1

                    ' Positions stay with the rows while names, colors, Ids and fonts trade
                    ' places. If B at Position 2 moves up over A at Position 1, the upper row
                    ' becomes B with 1 and the lower becomes A with 2.
                    .Items(.SelectedItems(0).Index).SubItems(uIndex).Text = Polozka1.Text
                Next
                .Items(.SelectedItems(0).Index).Font = Zaznam2.Font

                uIndex = -1
                For Each Polozka2 In Zaznam1.SubItems
                    uIndex += 1

                    .Items(.SelectedItems(0).Index + Direction).SubItems(uIndex).Text = Polozka2.Text
                Next
                .Items(.SelectedItems(0).Index + Direction).Font = Zaznam1.Font

                Index = .SelectedItems(0).SubItems(4).Text
                ' Because colors moved, each row's slot is redrawn: first the current row, then,
                ' after SelectCurrentRecord moves the selection to the neighbor, that row.
                .SmallImageList.Images(Index) = GetImageItem(Color.FromArgb(.SelectedItems(0).SubItems(1).Text), 20)

                SelectCurrentRecord(TabAttributes, .SelectedItems(0).Index + Direction)

                Index = .SelectedItems(0).SubItems(4).Text
                .SmallImageList.Images(Index) = GetImageItem(Color.FromArgb(.SelectedItems(0).SubItems(1).Text), 20)

                ' Each item pairs a moved Id with its new Position, so the example writes B=1 and
                ' A=2. Only gMDBconfig is updated here.
                SaveNewPositions(Zaznam1)
                SaveNewPositions(Zaznam2)
            End With
        End If
    End Function

    Protected Sub SaveNewPositions(ByVal Zaznam As ListViewItem)
        With Zaznam
            CommandODBC("UPDATE Attribute2Color SET Position=" & .SubItems(3).Text & _
                       " WHERE Id=" & .SubItems(2).Text, gMDBconfig, False, False)
        End With
    End Sub
End Class
