' Shows the event attributes (name and color) in a ListView and hands each edit command to its own
' helper object that works on that list. Load fills the list from a data reader, opens an ODBC
' connection to the Access database and passes the list and connection to every helper through
' SetProperties, so this must run before any button calls a helper's Process. The form's Tag gates
' persistence: it is "DISABLED" until Load has finished translating texts and then empty. Only
' while it is empty do the resize, move and close handlers write window size, position, state and
' first-column width to VALUES2.CFG slots 11 to 16.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing
Imports WindowsApplication1.Translation

Public Class FrmEventAttribute

    ' Description, color

    Public Shared Instance As FrmEventAttribute
    ''' <summary>
    ''' Form width at the last handled resize; Resize uses the difference from it to widen or narrow
    ''' the first column.
    ''' </summary>
    Private WinWidth As Integer

    ' connections
    Private cnMDB As Odbc.OdbcConnection

    ' classes
    Private EventAttributeClassColor As New EventAttributeClassColor
    ''' <summary>
    ''' Each helper receives the same ListView and connection in Load, so they all act on the list
    ''' the user sees.
    ''' </summary>
    Private EventAttributeClassDefaultColor As New EventAttributeClassDefaultColor
    Private EventAttributeClassRename As New EventAttributeClassRename
    Private EventAttributeClassNew As New EventAttributeClassNew
    Private EventAttributeClassDelete As New EventAttributeClassDelete
    Private EventAttributeClassUp As New EventAttributeClassUp
    Private EventAttributeClassDown As New EventAttributeClassDown

    Public Sub New()
        MyBase.New()

        Instance = Me
        ' Set before InitializeComponent so that resize and move events raised while the designer
        ' code sizes the form do not overwrite saved preferences; Load clears it.
        Tag = "DISABLED"

        ' 11 - width
        ' 12 - height
        ' 13 - left
        ' 14 - top
        ' 15 - window state
        ' 16 - ListView left column width

        InitializeComponent()
    End Sub

    Private Sub FrmEventAttribute_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' Help is suppressed while the form is disabled during a New or Rename operation.
        If sender.Enabled Then
            Dim FormHelp As Form
            ' A new Form is the help owner so the help window carries gHelpIcon.
            FormHelp = New Form
            FormHelp.Icon = gHelpIcon
            Help.ShowHelp(FormHelp, gHelpFile, "event_attribute.htm")
        End If
    End Sub

    Private Sub FrmEventAttribute_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The connection is Nothing if Load failed before OpenODBC ran.
            If IsNothing(cnMDB) = False Then
                If cnMDB.State = ConnectionState.Open Then cnMDB.Close()
            End If

            With TabAttributes.Columns
                ' The column width is saved only after Load has cleared Tag and when the list has
                ' exactly one column, and only if it differs from the stored value.
                If Tag = "" AndAlso .Count = 1 Then
                    ' preference
                    If Load2Config(16, False, "VALUES2.CFG") <> .Item(0).Width Then
                        Save2Config(16, .Item(0).Width, "VALUES2.CFG")
                    End If
                End If
            End With

            ' classes
            EventAttributeClassColor = Nothing
            EventAttributeClassDefaultColor = Nothing
            EventAttributeClassRename = Nothing
            EventAttributeClassNew = Nothing
            EventAttributeClassDelete = Nothing
            EventAttributeClassUp = Nothing
            EventAttributeClassDown = Nothing

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmEventAttribute_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Loci As Integer
        Dim item As ListViewItem
        Dim rs As Odbc.OdbcDataReader

        Try
            ' Hidden while the list is filled and the window positioned; Finally shows it again
            ' even after an error, and Exit Sub still runs Finally.
            Visible = False

            ' text
            CmdNew.Text = TranslateText(190, "&Nový", Nothing)
            CmdRename.Text = TranslateText(191, "&Přejmenovat", Nothing)
            CmdDelete.Text = TranslateText(192, "S&mazat", Nothing)
            CmdDefaultColor.Text = TranslateText(485, "&Výchozí barva", Nothing)
            CmdColor.Text = TranslateText(480, "&Barva", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)

            EventText.Text = TranslateText(254, "Popis", Nothing)

            Text = TranslateText(256, "Vlastnosti události", Nothing)


            Tag = "" ' preference

            AttributeColorFromConfigToCalendar(True, False)

            With TabAttributes
                ' Starting at -1 makes Loci equal the index of the row just added, so each item's
                ' image index matches its swatch; three records give images 0, 1 and 2 and leave
                ' Loci at 2.
                Loci = -1 ' priprava na naplneni ListView
                .SmallImageList = New ImageList
                With .SmallImageList
                    .ImageSize = New Size(20, 20)
                    .ColorDepth = ColorDepth.Depth32Bit
                End With

                GetTypeAttributeItems("Attribute2", rs)
                While rs.Read
                    Loci += 1
                    ' Each row's swatch is built from the integer COLOR value.
                    .SmallImageList.Images.Add(GetImageItem(Color.FromArgb(CInt(rs.Item("COLOR"))), 16))

                    item = New ListViewItem(GetStrValue(rs.Item("NAME"), ""), Loci)
                    With item
                        ' Subitem layout is 1 color, 2 ID, 3 position, 4 image index;
                        ' SelectedIndexChanged reads index 2 as the ID.
                        With .SubItems
                            .Add(rs.Item("COLOR"))
                            .Add(rs.Item("ID"))
                            .Add(rs.Item("POSITION"))
                            .Add(CStr(Loci))
                        End With
                    End With
                    ' Rows with ID above 11 are bold, and the button logic uses the bold style to
                    ' tell these rows apart.
                    If rs.Item("ID") > 11 Then item.Font = New Drawing.Font(.Font, Drawing.FontStyle.Bold)
                    .Items.Add(item)
                End While
                rs.Close()
                ' The list's Tag holds the last row index, which is -1 when the reader returned no
                ' rows.
                .Tag = Loci ' na tenhle pocet se testuje zda jsou naplneny definovane polozky

                SelectFirstRecord(TabAttributes)

                ' connections
                OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), cnMDB)

                ' class
                EventAttributeClassColor.SetProperties(TabAttributes, cnMDB)
                EventAttributeClassDefaultColor.SetProperties(TabAttributes, cnMDB)
                EventAttributeClassRename.SetProperties(TabAttributes, cnMDB)
                EventAttributeClassNew.SetProperties(TabAttributes, cnMDB)
                EventAttributeClassDelete.SetProperties(TabAttributes, cnMDB)
                EventAttributeClassUp.SetProperties(TabAttributes, cnMDB)
                EventAttributeClassDown.SetProperties(TabAttributes, cnMDB)
            End With

            ' v navrhu jsou vypnute udalosti Resize a LocationChanged

            RemoveHandler Resize, AddressOf FrmEventAttribute_Resize
            RemoveHandler LocationChanged, AddressOf FrmEventAttribute_LocationChanged

            ' Load2Config returns -999 when a preference is missing; only if both width and height
            ' are missing is the current layout stored as the first preference, otherwise size,
            ' location and column width are restored.
            If Load2Config(11, False, "VALUES2.CFG") = -999 AndAlso Load2Config(12, False, "VALUES2.CFG") = -999 Then
                ' preference neexistuje
                Save2Config(11, Width, "VALUES2.CFG")
                Save2Config(12, Height, "VALUES2.CFG")
                Save2Config(13, Location.X, "VALUES2.CFG")
                Save2Config(14, Location.Y, "VALUES2.CFG")
                Save2Config(16, TabAttributes.Columns.Item(0).Width, "VALUES2.CFG")
            Else
                Width = CInt(Load2Config(11, False, "VALUES2.CFG"))
                Height = CInt(Load2Config(12, False, "VALUES2.CFG"))
                Location = New Point(CInt(Load2Config(13, False, "VALUES2.CFG")), CInt(Load2Config(14, False, "VALUES2.CFG")))
                TabAttributes.Columns.Item(0).Width = CInt(Load2Config(16, False, "VALUES2.CFG"))
            End If

            ' A saved minimized state reopens as normal.
            If Load2Config(15, False, "VALUES2.CFG") = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
            Else
                WindowState = CType(Load2Config(15, False, "VALUES2.CFG"), FormWindowState)
            End If

            ' LocationChanged is re-attached before the form is shown, Resize only after it is
            ' visible.
            AddHandler LocationChanged, AddressOf FrmEventAttribute_LocationChanged

            Visible = True

            AddHandler Resize, AddressOf FrmEventAttribute_Resize

            ' Baseline for the first Resize delta.
            WinWidth = Width

            Exit Sub

        Catch ex As Exception
            AlertError(ex, Nothing)
        Finally
            Visible = True
        End Try
    End Sub

    Private Sub FrmEventAttribute_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Re-enables the form on activation and puts focus on the list.
        Enabled = True
        TabAttributes.Select()
    End Sub

    Private Sub TabAttributes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabAttributes.SelectedIndexChanged
        Try
            With TabAttributes
                ' With no selection the buttons keep their previous state.
                If .SelectedItems.Count > 0 Then
                    With .SelectedItems.Item(0)
                        ' Examples: ID 1 disables Color and Default color; ID 5 enables both but
                        ' not Delete; ID 12 (bold) enables Delete and Color but not Default color.
                        CmdDelete.Enabled = .Font.Bold
                        CmdColor.Enabled = CDbl(.SubItems.Item(2).Text) > 1
                        CmdDefaultColor.Enabled = CDbl(.SubItems.Item(2).Text) > 1 And Not .Font.Bold
                    End With
                End If
            End With

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmEventAttribute_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            Dim LeftColumn As ColumnHeader

            If Tag = "" Then
                If WindowState <> FormWindowState.Minimized Then
                    ' The state is saved unless minimized, so a later Load never restores a
                    ' minimized window from here.
                    If Load2Config(15, False, "VALUES2.CFG") <> WindowState Then
                        Save2Config(15, WindowState, "VALUES2.CFG")
                    End If
                End If
                ' Size is stored only in Normal state, so a maximized size never replaces the
                ' normal one.
                If WindowState = FormWindowState.Normal Then
                    If Load2Config(11, False, "VALUES2.CFG") <> Width OrElse Load2Config(12, False, "VALUES2.CFG") <> Height Then
                        Save2Config(11, Width, "VALUES2.CFG")
                        Save2Config(12, Height, "VALUES2.CFG")
                    End If
                End If

                If Not WindowState = FormWindowState.Minimized Then
                    With TabAttributes.Columns
                        LeftColumn = .Item(0)
                        ' The first column absorbs the width change: WinWidth 400 and Width 450
                        ' add 50 pixels to it, and shrinking by 30 removes 30.
                        LeftColumn.Width += (Width - WinWidth)
                        If Load2Config(16, False, "VALUES2.CFG") <> LeftColumn.Width Then
                            Save2Config(16, LeftColumn.Width, "VALUES2.CFG")
                        End If
                    End With

                    WinWidth = Width
                End If
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmEventAttribute_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Try
            If Tag = "" Then
                ' Position is stored only in Normal state, matching the size rule in Resize.
                If WindowState = FormWindowState.Normal Then
                    If Load2Config(13, False, "VALUES2.CFG") <> Location.X OrElse Load2Config(14, False, "VALUES2.CFG") <> Location.Y Then
                        Save2Config(13, Location.X, "VALUES2.CFG")
                        Save2Config(14, Location.Y, "VALUES2.CFG")
                    End If
                End If
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' new subject -> attribute

        Try
            ' The form stays disabled while the helper works; Finally re-enables it after Exit Sub
            ' or an exception.
            Enabled = False

            EventAttributeClassNew.Process()

            Exit Sub

        Catch ex As Exception
            AlertError(ex, Nothing)
        Finally
            Enabled = True
        End Try
    End Sub

    Private Sub CmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRename.Click
        RenameEvent()
    End Sub

    Private Sub TabAttributes_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles TabAttributes.ItemActivate
        RenameEvent()
    End Sub

    ''' <summary>
    ''' Shared by the Rename button and item activation in the list.
    ''' </summary>
    Private Sub RenameEvent()
        Try
            Enabled = False

            EventAttributeClassRename.Process()

            Exit Sub

        Catch ex As Exception
            AlertError(ex, Nothing)
        Finally
            Enabled = True
        End Try
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        DeleteItem()
    End Sub

    Private Sub TabAttributes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabAttributes.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteItem()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the Delete button and the Delete key; unlike New and Rename the form is not
    ''' disabled here.
    ''' </summary>
    Private Sub DeleteItem()
        ' DELETE

        Try
            EventAttributeClassDelete.Process()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Default color, Color, Up and Down only call their helpers, which act on the list and
    ''' connection passed in Load; errors are reported through AlertError.
    ''' </summary>
    Private Sub CmdDefaultColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDefaultColor.Click
        Try
            EventAttributeClassDefaultColor.Process()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdColor.Click
        Try
            EventAttributeClassColor.Process()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUp.Click
        Try
            EventAttributeClassUp.Process()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDown.Click
        Try
            EventAttributeClassDown.Process()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
End Class
