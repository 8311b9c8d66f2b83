' Builds the type and attribute part of the find filter for two tab pages: a class for the second
' page and a subclass for the weekly third page, which differ mainly in their TabFilter value.
' TabFilter decides which pair of selection arrays in Form.LoadObjects is written into a
' definition's Other text, read back from it, and turned into BusyStatus and LabelID conditions. A
' context menu lets the user tick types or attributes. ShowContextMenuItems fills the menu from
' the database, ItemChoice handles each click, and CanceledContextMenu reports the
' CancelContextMenu flag that confirm, cancel or CloseContextMenu raise.
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class FindFilterClassTabPage2
    Inherits WindowsApplication1.FindFilterClassTabPage1
    ''' <summary>
    ''' Raised by confirm, cancel or CloseContextMenu, and lowered again each time the menu is
    ''' shown.
    ''' </summary>
    Private CancelContextMenu As Boolean = False
    ''' <summary>
    ''' Remembers which list the open menu shows, so that on confirm ItemChoice commits the ticks
    ''' into the matching selection array.
    ''' </summary>
    Private CurrentTabName As String

    Public Sub New(ByRef pForm As FrmFindFilter)
        MyBase.New(pForm)
        ' The inherited overrides choose the Tab2 or Tab3 arrays by comparing TabFilter with
        ' exactly this value.
        Me.TabFilter = "Filter2"
    End Sub

    ''' <summary>
    ''' Appends types first and then attributes, each followed by a semicolon.
    ''' </summary>
    Protected Overrides Sub GetTypeAttributeOther(ByRef pOther As String)
        With Me.Form.LoadObjects
            If Me.TabFilter = "Filter2" Then
                pOther &= .GetTypeAttributeOther(.TypesTab2) & ";"
                pOther &= .GetTypeAttributeOther(.AttributesTab2) & ";"
            Else
                pOther &= .GetTypeAttributeOther(.TypesTab3) & ";"
                pOther &= .GetTypeAttributeOther(.AttributesTab3) & ";"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads types before attributes using the same pText, pItem and pStart, which is the order
    ''' GetTypeAttributeOther writes them in.
    ''' </summary>
    Protected Overrides Sub GetTypeAttributeDefinition(ByVal pText As String, ByRef pItem As String, ByRef pStart As Integer)
        With Me.Form.LoadObjects
            If Me.TabFilter = "Filter2" Then
                .GetTypeAttributeDefinition(GetOtherItem(pText, pItem, pStart), .TypesTab2, .CmdTypes)
                .GetTypeAttributeDefinition(GetOtherItem(pText, pItem, pStart), .AttributesTab2, .CmdAttributes)
            Else
                .GetTypeAttributeDefinition(GetOtherItem(pText, pItem, pStart), .TypesTab3, .CmdTypes)
                .GetTypeAttributeDefinition(GetOtherItem(pText, pItem, pStart), .AttributesTab3, .CmdAttributes)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Always uses the Tab2 arrays; the third-page class overrides this method with its Tab3
    ''' arrays.
    ''' </summary>
    Protected Overrides Sub GetFooterQuerySQL(ByRef pQuerySQL As String)
        With Me.Form.LoadObjects
            MultiQuerySQL(pQuerySQL, "BusyStatus", .TypesTab2)
            MultiQuerySQL(pQuerySQL, "LabelID", .AttributesTab2)
        End With
    End Sub

    ''' <summary>
    ''' Adds one OR group for the field, and adds nothing when the array is Nothing. Example:
    ''' BusyStatus with {1, 3} appends " AND (BusyStatus=1 OR BusyStatus=3)".
    ''' </summary>
    Protected Sub MultiQuerySQL(ByRef pQuerySQL As String, ByVal pField As String, ByVal pMultiTab() As Integer)
        If IsNothing(pMultiTab) = False Then
            Dim xi As Integer
            pQuerySQL &= " AND ("
            For xi = 0 To pMultiTab.Length - 1
                If xi > 0 Then
                    pQuerySQL &= " OR "
                End If
                pQuerySQL &= pField & "=" & pMultiTab(xi)
            Next
            pQuerySQL &= ")"
        End If
    End Sub

    'pTab=Type - Atribut  - tohle je sjednoceni nazvu pocitane se 0 a mohu cyklit, ale v DB jsou nazvy
    'currentTab - Formular1 - Formular1 - to je nazev TabPage form bud typ zobrazeni=Formular1 nebo Formular2
    Public Sub ShowContextMenuItems(ByVal pCmd As Button, ByVal pTab As String)
        CancelContextMenu = False
        CurrentTabName = pTab
        Dim xDr As OdbcDataReader = Nothing
        Dim zImg As Image
        Dim zST() As Integer
        ' The array is chosen by the form's selected tab page, not by TabFilter. "Type2" selects
        ' the types and any other value selects the attributes.
        If Me.Form.TabControl.SelectedTab.Name = Me.Form.TabPage2.Name Then
            If pTab = "Type2" Then
                zST = Me.Form.LoadObjects.TypesTab2
            Else
                zST = Me.Form.LoadObjects.AttributesTab2
            End If
        Else
            If pTab = "Type2" Then
                zST = Me.Form.LoadObjects.TypesTab3
            Else
                zST = Me.Form.LoadObjects.AttributesTab3
            End If
        End If
        With Me.Form.ContextMenuStrip
            ' Supplies the reader whose rows carry ID and NAME, plus COLOR for attributes.
            GetTypeAttributeItems(pTab, xDr)
            .Items.Clear()
            ' The three command items get negative tags so that ItemChoice and the select-all
            ' loops can tell them apart from data items, whose tags are ID minus one.
            AddItem(-1, "[ " & TranslateText(312, "Potvrdit", Nothing) & " ]")
            AddItem(-2, "[ " & TranslateText(129, "&Storno", Nothing).Replace("&", "") & " ]")
            AddItem(-3, "[ " & TranslateText(466, "Vybr&at vše", Nothing).Replace("&", "") & " ]")
            Do While xDr.Read
                If pTab = "Type2" Then
                    ' Types show a per-type image indexed by ID minus one; attributes show a
                    ' 16-pixel image built from the stored ARGB colour.
                    zImg = GetEventTypeImage(xDr("ID") - 1)
                Else
                    zImg = GetImageItem(Color.FromArgb(xDr("COLOR")), 16)
                End If
                ' An item starts ticked when its zero-based index is already in the current
                ' selection array.
                AddItem(xDr("ID") - 1, xDr("NAME"), zImg,
                    Me.Form.LoadObjects.SelectedItem(xDr("ID") - 1, zST))
            Loop
            .Show(Me.Form, New Point(pCmd.Location.X + 10, pCmd.Location.Y - 5))
        End With
        ' The reader is closed only after every row has been added and the menu shown.
        xDr.Close()
    End Sub

    ''' <summary>
    ''' Tag holds the numeric key that ItemChoice dispatches on, and the image is set only when one
    ''' is given.
    ''' </summary>
    Private Sub AddItem(ByVal pTag As Integer, ByVal pText As String, Optional ByVal pImage As Image = Nothing, Optional ByVal pChecked As Boolean = False)
        Dim zMenuItem As New ToolStripMenuItem
        With zMenuItem
            .Tag = pTag
            .Text = pText
            .Checked = pChecked
            If IsNothing(pImage) = False Then
                .Image = pImage
            End If
        End With
        Me.Form.ContextMenuStrip.Items.Add(zMenuItem)
    End Sub

    ''' <summary>
    ''' Dispatches a click by its tag: -1 confirms, -2 cancels, -3 selects all, and any other tag
    ''' toggles the matching data item.
    ''' </summary>
    Public Sub ItemChoice(ByVal pTag As Integer)
        If pTag = -1 Then                   '  potvrzeni vyberu
            ' Raising the flag lets CanceledContextMenu report that the menu is finished.
            CancelContextMenu = True
            With Me.Form.LoadObjects
                If Me.Form.TabControl.SelectedTab.Name = Me.Form.TabPage2.Name Then
                    If CurrentTabName = "Type2" Then
                        .AddMultiTabItems(.TypesTab2, .CmdTypes)
                    Else
                        .AddMultiTabItems(.AttributesTab2, .CmdAttributes)
                    End If
                Else
                    If CurrentTabName = "Type2" Then
                        .AddMultiTabItems(.TypesTab3, .CmdTypes)
                    Else
                        .AddMultiTabItems(.AttributesTab3, .CmdAttributes)
                    End If
                End If
            End With
        ElseIf pTag = -2 Then               '  storno vyberu
            CancelContextMenu = True
        ElseIf pTag = -3 Then               '  vybrat vše
            ' Select all works as a toggle: if every data item is already ticked, all are cleared;
            ' otherwise all are ticked. Example: with three items and two ticked, the unticked one
            ' sets zOtherValue to False, so all three end ticked.
            Dim zOtherValue As Boolean = True
            Dim zMenuItem As ToolStripMenuItem
            For Each zMenuItem In Me.Form.ContextMenuStrip.Items
                If zMenuItem.Tag > -1 AndAlso zMenuItem.Checked = False Then
                    zOtherValue = False
                    Exit For
                End If
            Next
            For Each zMenuItem In Me.Form.ContextMenuStrip.Items
                If zMenuItem.Tag > -1 Then
                    zMenuItem.Checked = Not zOtherValue
                End If
            Next
        Else                                '  prepnuti oznaceni polozky
            For Each zMenuItem As ToolStripMenuItem In Me.Form.ContextMenuStrip.Items
                If zMenuItem.Tag = pTag Then
                    zMenuItem.Checked = Not zMenuItem.Checked
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Flags and closes the menu only when it has items; an empty menu is left alone.
    ''' </summary>
    Public Sub CloseContextMenu()
        With Me.Form.ContextMenuStrip
            If .Items.Count > 0 Then
                CancelContextMenu = True
                .Close()
            End If
        End With
    End Sub

    ''' <summary>
    ''' When the flag is up, the items are also cleared before the flag is returned.
    ''' </summary>
    Public Function CanceledContextMenu() As Boolean
        If CancelContextMenu Then
            Me.Form.ContextMenuStrip.Items.Clear()
        End If
        Return CancelContextMenu
    End Function

End Class

''' <summary>
''' Formular 3 - zobrazeni po tydnech
''' </summary>
''' <remarks></remarks>
Public Class FindFilterClassTabPage3
    Inherits WindowsApplication1.FindFilterClassTabPage2

    Public Sub New(ByRef pForm As FrmFindFilter)
        MyBase.New(pForm)
        ' This value sends every inherited choice keyed on TabFilter to the Tab3 branch, and it
        ' names the table that Insert and Update write to.
        Me.TabFilter = "Filter3"
    End Sub

    Protected Overrides Sub InsertDefinition(ByVal pName As String, ByVal pOther As String, ByVal pDefault As Byte,
            ByVal pDaysStart As Integer, ByVal pDaysEnd As Integer, ByVal pToolbar As Byte)
        With Me.Form
            ' The blank and fill marker texts in the subject are replaced by fixed bracketed
            ' tokens before saving, and GetWeekString supplies the Week column.
            CommandODBC("INSERT INTO " & Me.TabFilter & " (Name, Subject, Other, Default, DaysStart, DaysEnd, " &
                "Week, Toolbar) VALUES (" & GetStrValue(pName, "'") & ", " &
                GetStrValue(.CmbSubject.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & ", " &
                GetStrValue(pOther, "'") & ", " & pDefault & ", " & pDaysStart & ", " & pDaysEnd & ", " & GetStrValue(GetWeekString(), "'") & ", " & pToolbar & ")",
                gMDBconfig, False, False)
        End With
    End Sub

    ''' <summary>
    ''' Rewrites the row found by its old name, so a rename and the other changes are saved in one
    ''' statement.
    ''' </summary>
    Protected Overrides Sub UpdateDefinition(ByVal pName As String, ByVal pOther As String, ByVal pDefault As Byte,
            ByVal pDaysStart As Integer, ByVal pDaysEnd As Integer, ByVal pToolbar As Byte, ByVal pOldName As String)
        With Me.Form
            CommandODBC("UPDATE " & Me.TabFilter & " SET Name=" & GetStrValue(pName, "'") & ", Subject=" &
                GetStrValue(.CmbSubject.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & ", Other=" &
                GetStrValue(pOther, "'") & ", Default=" & pDefault & ", DaysStart=" & pDaysStart & ", DaysEnd=" &
                pDaysEnd & ", Week=" & GetStrValue(GetWeekString(), "'") & ", Toolbar=" & pToolbar & " WHERE Name=" & GetStrValue(pOldName, "'"),
                gMDBconfig, False, False)
        End With
    End Sub

    Protected Overrides Sub GetHeaderQuerySQL(ByRef pQuerySQL As String)
        With Me.Form
            If .CmbSubject.Text <> "" Then
                ' Subject, Location and Body are joined into one expression, so the text can match
                ' in any of the three.
                StrQuerySQL(pQuerySQL, "(Subject + Location + Body)", .CmbSubject.Text, " AND ")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the base version, but with the Tab3 arrays.
    ''' </summary>
    Protected Overrides Sub GetFooterQuerySQL(ByRef pQuerySQL As String)
        With Me.Form.LoadObjects
            MultiQuerySQL(pQuerySQL, "BusyStatus", .TypesTab3)
            MultiQuerySQL(pQuerySQL, "LabelID", .AttributesTab3)
        End With
    End Sub

    ''' <summary>
    ''' Left empty, so this page adds no main-definition step of its own.
    ''' </summary>
    Protected Overrides Sub GetMainDefinition()
    End Sub

    ''' <summary>
    ''' Left empty, so no extra columns are read for this page when a definition is loaded.
    ''' </summary>
    Protected Overrides Sub LoadTabAdditionDefinition(ByVal pReader As OdbcDataReader)
    End Sub

End Class
