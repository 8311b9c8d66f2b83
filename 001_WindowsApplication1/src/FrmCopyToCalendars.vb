Imports XtremeCalendarControl.CalendarViewType

Public Class FrmCopyToCalendars
Public TabCalendars As Object(,) 'buffer of calendars
Dim ActiveCalendar As String 'active calendar name
Dim WinWidth As Integer 'remember width after minimize
'=================================================================
Private Sub FrmCopyToCalendars_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    'Zobrazeni napovedy
    If sender.Enabled Then
        Dim fhelp As New Form
        fhelp.Icon = gHelpIcon
        Help.ShowHelp(fhelp, gHelpFile, "event_copy.htm")
    End If
End Sub
'=================================================================
Public Sub New()
    'zjistim nazev aktivniho kalendare
    ActiveCalendar = DecodeFile(Nothing).Replace(".MDB", "")
    'nastavim hodnotu pro aktivovat kontrolu reentrance
    Tag = "DISABLED"
    InitializeComponent()
End Sub
'=================================================================
Private Sub FrmCopyToCalendars_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Try
        Visible = False 'pro patricnou inicializaci
        'Preklad textu
        ChbAllCalendars.Text = TranslateText(229, "&O(d)značit všechny kalendáře kromě aktuálního", Nothing)
        CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
        CmdSelect.Text = TranslateText(299, "&Potvrdit", Nothing)
        Me.Text = TranslateText(230, "Kopírovat do vybraných kalendářů", Nothing)
        ' An empty Tag enables the Resize and LocationChanged handlers. The constructor sets
        ' "DISABLED" so events raised while the form is built do not save size or position, and
        ' "ERROR" makes Activated close the form.
        Tag = "" 'kontrola reentrance
        'ziskam buffer vsech kalendaru
        RemoveHandler ChbAllCalendars.CheckedChanged, AddressOf ChbAllCalendars_CheckedChanged
        If LoadAddition(ChlbCalendars, 2, TabCalendars) Then
            Dim zaznamy As Integer
            For zaznamy = 0 To ChlbCalendars.Items.Count - 1
                'overim jestli je vybrano 'vse'
                If Not ChlbCalendars.GetItemChecked(zaznamy) Then
                    ChbAllCalendars.Checked = False
                    Exit For
                End If
            Next
        Else
            Tag = "ERROR" 'inkazu test pro prevod
            ' When loading fails, the Addition table is emptied so the calendar list starts again
            ' from defaults.
            CommandODBC("DELETE FROM Addition", gMDBconfig, False, False)
            AlertError(Nothing, TranslateText(231, "V evidenci kalendářů nebyl nalezen aktuální! Evidence kalendářů bude inicializována do výchozího nastavení.", Nothing))
        End If
        AddHandler ChbAllCalendars.CheckedChanged, AddressOf ChbAllCalendars_CheckedChanged
        'zakazu udalosti na zmenu velikosti formu
        RemoveHandler Me.Resize, AddressOf FrmCopyToCalendars_Resize
        RemoveHandler Me.LocationChanged, AddressOf FrmCopyToCalendars_LocationChanged
        'ulozim/nactu rozmery a pozici okna
        If LoadConfig(102, False, "VALUES.CFG") = -999 AndAlso LoadConfig(103, False, "VALUES.CFG") = -999 Then
            SaveConfig(102, Width, "VALUES.CFG")
            SaveConfig(103, Height, "VALUES.CFG")
            SaveConfig(104, Location.X, "VALUES.CFG")
            SaveConfig(105, Location.Y, "VALUES.CFG")
        Else
            Width = LoadConfig(102, False, "VALUES.CFG")
            Height = LoadConfig(103, False, "VALUES.CFG")
            Location = New Point(LoadConfig(104, False, "VALUES.CFG"), LoadConfig(105, False, "VALUES.CFG"))
        End If
        ' A dialog saved as minimized reopens in the normal state.
        If LoadConfig(106, False, "VALUES.CFG") = FormWindowState.Minimized Then 'byl minimalizovan
            WindowState = FormWindowState.Normal
        Else
            WindowState = LoadConfig(106, False, "VALUES.CFG")
        End If
        AddHandler Me.LocationChanged, AddressOf FrmCopyToCalendars_LocationChanged
        Visible = True
        ' Attached only after the form is shown, so showing it does not run the height
        ' recalculation or save its size.
        AddHandler Me.Resize, AddressOf FrmCopyToCalendars_Resize
        'pamatuji si sirku okna
        WinWidth = Width
    Catch ex As Exception
        Tag = "ERROR" 'inkazu test pro prevod
        AlertError(ex, Nothing)
    Finally
        ' Runs even after an error, so the form always becomes visible and Activated can close it.
        Visible = True
    End Try
End Sub
'=================================================================
Private Sub FrmCopyToCalendars_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    If Tag = "ERROR" Then 'String
        Close()
    Else
        ChlbCalendars.Select()
    End If
End Sub
'=================================================================
Private Sub FrmCopyToCalendars_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    'zmeni se velikost okna
    Try
        If Tag = "" Then 'String
            'zamezim opetovnemu vyvolani udalosti
            RemoveHandler Me.Resize, AddressOf FrmCopyToCalendars_Resize
            'pokud je minimalizovan, tak netestuji
            If WindowState <> FormWindowState.Minimized AndAlso LoadConfig(106, False, "VALUES.CFG") <> WindowState Then
                SaveConfig(106, WindowState, "VALUES.CFG")
            End If
            If WindowState = FormWindowState.Normal Then
                'prepocitam vysku okna podle CheckedListBox ChlbCalendars
                Me.Height -= CmdCancel.Location.Y + CmdCancel.Height - ChlbCalendars.Location.Y - ChlbCalendars.Height
                ''ulozim rozmery okna
                If LoadConfig(102, False, "VALUES.CFG") <> Width OrElse LoadConfig(103, False, "VALUES.CFG") <> Height Then
                    SaveConfig(102, Width, "VALUES.CFG")
                    SaveConfig(103, Height, "VALUES.CFG")
                End If
            End If
            'pamatuji si sirku okna pokud nebylo minimalizovano
            If WindowState <> FormWindowState.Minimized Then
                WinWidth = Width
            End If
            'povolim, nastane opetovne vyvolani i pri prepocitani velikosti kontroly
            AddHandler Me.Resize, AddressOf FrmCopyToCalendars_Resize
        End If
    Catch ex As Exception
        AlertError(ex, Nothing)
    End Try
End Sub
'=================================================================
Private Sub FrmCopyToCalendars_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
    'zmeni se pozice
    Try
        ' Position is saved only in the normal state, so a maximized window does not overwrite it.
        If Tag = "" AndAlso _
        WindowState = FormWindowState.Normal AndAlso _
        (LoadConfig(104, False, "VALUES.CFG") <> Location.X OrElse LoadConfig(105, False, "VALUES.CFG") <> Location.Y) Then
            SaveConfig(104, Location.X, "VALUES.CFG")
            SaveConfig(105, Location.Y, "VALUES.CFG")
        End If
    Catch ex As Exception
        AlertError(ex, Nothing)
    End Try
End Sub
'=================================================================
Private Sub ChbAllCalendars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbAllCalendars.CheckedChanged

    Dim pos As Integer
    'nastavuji vsechny kalendare
    For pos = 0 To ChlbCalendars.Items.Count - 1
        ' The active calendar is skipped because ItemCheck keeps it ticked anyway.
        If ChlbCalendars.Items(pos) <> ActiveCalendar Then
            ChlbCalendars.SetItemChecked(pos, sender.Checked)
        End If
    Next
End Sub
'=================================================================
Private Sub ChlbCalendars_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ChlbCalendars.ItemCheck
    'aktivni kalendar je vzdy zaskrtnut
    If ChlbCalendars.Items(e.Index) = ActiveCalendar AndAlso e.NewValue = CheckState.Unchecked Then
        ' Turns any attempt to untick the active calendar, by the user or by code, back into a
        ' tick.
        e.NewValue = CheckState.Checked
    End If
End Sub
'=================================================================
End Class

'=================================================================
'Class pro zalohu a nasledne obnoveni aktualniho vyberu
Public Class CurrentSelection
    Protected BeginSelection As DateTime
    Protected EndSelection As DateTime
    Protected IsValidSelection As Boolean
    Protected AllDaySelection As Boolean
    '-----------------------------------------------------------------
    Public Sub New(Optional ByVal pPrint As Byte = 1)
        With FrmMain.Instance.CalendarControl
            ' With pPrint 0, or in any view other than day, work week or full week, nothing is
            ' captured. IsValidSelection then stays False and SetCurrentSelection does nothing.
            If pPrint > 0 AndAlso _
                (.ViewType = xtpCalendarDayView Or .ViewType = xtpCalendarWorkWeekView Or .ViewType = xtpCalendarFullWeekView) Then
                'zjisteni poslednho vyberu
                With .ActiveView.Selection
                    BeginSelection = .Begin
                    EndSelection = .End
                    AllDaySelection = .AllDay
                End With
                IsValidSelection = True
            End If
        End With
    End Sub
    '-----------------------------------------------------------------
    'Nastaveni posledniho vyberu
    Public Overridable Sub SetCurrentSelection()
        If IsValidSelection Then
            '!! neresi viditelnost udalosti
            'Musi zde byt nastaveno select aby napr. v day viewu zustala scrollbar v pozici jinak se dela scroll az po zmene viewu
            'pres menu. Pokud se jedna o podobnou zalezitost nezahazovat
            With FrmMain.Instance.CalendarControl.ActiveView.Selection
                .Begin = BeginSelection
                .End = EndSelection
                .AllDay = AllDaySelection
            End With
        End If
    End Sub
End Class
'=================================================================
Public Class CurrentSelectionPrint
    Inherits CurrentSelection
    '-----------------------------------------------------------------
    Public Sub New(ByVal pPrint As Byte)
        MyBase.New(pPrint)
    End Sub
    '-----------------------------------------------------------------
    'Nastaveni posledniho vyberu
    Public Overrides Sub SetCurrentSelection()
        If IsValidSelection Then
            With FrmMain.Instance.CalendarControl
                ' The week mask is set and the day view scrolled before the base class restores
                ' the selection, so the restored range applies to the view already set up for
                ' printing.
                If .PrintOptions.PrintFromToExactly Then 'Tisk presneho vyberu
                    'nastavim aktualni potrebny den
                    SetWeekMask()
                    'position to first hour in day view
                    .DayView.ScrollToWorkDayBegin()
                End If
            End With
        End If
        'obnovim posledni vyber
        MyBase.SetCurrentSelection()
    End Sub
End Class
