' A modal name-entry dialog whose Tag picks its mode: the help topic and the validation path both
' depend on the Tag. FrmName checks the name for emptiness and forbidden characters. FrmName2
' overrides that check so it only rejects empty text, and relabels itself for the search mode "S".
' OK sets DialogResult only after the checks pass, so a failed check leaves the dialog open.
' OriginalValues copies nine fields of a calendar event when it is built, and can write them back
' later to undo edits.
Option Strict Off
Option Explicit On


Imports FormLibrary

Public Class FrmName
	Inherits System.Windows.Forms.Form




    Private Sub FrmName_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested

        ' Sender is read late-bound under Option Strict Off. A throwaway Form is passed as the
        ' help parent so the help window carries gHelpIcon. Any Tag other than R, T, A or L shows
        ' no help.
        If sender.Enabled Then
            Dim f As New Form
            f.Icon = gHelpIcon
            Select Case Me.Tag
                Case "R" : Help.ShowHelp(f, gHelpFile, "calendar_rename.htm")
                Case "T" : Help.ShowHelp(f, gHelpFile, "event_type.htm")
                Case "A" : Help.ShowHelp(f, gHelpFile, "event_attribute.htm")
                Case "L" : Help.ShowHelp(f, gHelpFile, "event_locations.htm")
            End Select
        End If

    End Sub

    Protected Sub FrmName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' TranslateText takes a numeric text key plus Czech fallback text.
            LblName.Text = TranslateText(168, "Název", Nothing) & Colon()
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            TxtName.Focus()
            ' With focus set, a selection as long as the text marks the preset name from the
            ' current selection start, so typing overwrites it.
            TxtName.SelectionLength = Len(TxtName.Text)
        Catch Ex As Exception
            AlertError(Ex, Nothing)
        End Try
    End Sub

    Protected Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click

        Try
            ' Tags "A" and "T" skip ControlText, so any text is accepted for them, even empty
            ' text. Every other tag runs the overridable check.
            If (Me.Tag = "A" OrElse Me.Tag = "T") Then
            Else
                If Not ControlText() Then GoTo ER
            End If
            ' Only in rename mode "R" is a name containing ".mdb" in any case rejected. For
            ' example, "Work.Mdb" upper-cases to "WORK.MDB" and fails. The "#" in the message
            ' template becomes ".MDB".
            If (Me.Tag = "R") AndAlso (InStr(TxtName.Text.ToUpper, ".MDB") > 0) Then
                MsgBox(TranslateText(426, "Název nesmí obsahovat řetězec ""#""!", Nothing).Replace("#", ".MDB"), MsgBoxStyle.Information, gInformation)
                TxtName.Focus()
                Exit Sub
            End If
            ' Setting DialogResult closes the modal dialog and returns OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Exit Sub
' Failed validation lands here, refocuses the box and keeps the dialog open.
ER:
            TxtName.Focus()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for non-empty text that contains none of the listed characters. For
    ''' example, "Q1/Q2" fails on "/", while "Q1-Q2" passes. Each failure shows its own message
    ''' first.
    ''' </summary>
    Protected Overridable Function ControlText() As Boolean
        ControlText = False
        If TxtName.Text = "" Then
            MsgBox(TranslateText(171, "Nezadali jste název!", Nothing), MsgBoxStyle.Information, gInformation)
            Exit Function
        End If
        If InStr(TxtName.Text, "`") > 0 Or InStr(TxtName.Text, "~") > 0 Or InStr(TxtName.Text, "!") > 0 Or _
           InStr(TxtName.Text, "@") > 0 Or InStr(TxtName.Text, "#") > 0 Or InStr(TxtName.Text, "$") > 0 Or _
           InStr(TxtName.Text, "^") > 0 Or InStr(TxtName.Text, "&") > 0 Or InStr(TxtName.Text, "*") > 0 Or _
           InStr(TxtName.Text, "(") > 0 Or InStr(TxtName.Text, ")") > 0 Or InStr(TxtName.Text, "=") > 0 Or _
           InStr(TxtName.Text, "+") > 0 Or InStr(TxtName.Text, "[") > 0 Or InStr(TxtName.Text, "]") > 0 Or _
           InStr(TxtName.Text, "{") > 0 Or InStr(TxtName.Text, "}") > 0 Or InStr(TxtName.Text, "\") > 0 Or _
           InStr(TxtName.Text, "|") > 0 Or InStr(TxtName.Text, ";") > 0 Or InStr(TxtName.Text, ":") > 0 Or _
           InStr(TxtName.Text, "'") > 0 Or InStr(TxtName.Text, Chr(34)) > 0 Or InStr(TxtName.Text, ",") > 0 Or _
           InStr(TxtName.Text, "<") > 0 Or InStr(TxtName.Text, ">") > 0 Or InStr(TxtName.Text, "/") > 0 Or _
           InStr(TxtName.Text, "?") > 0 Then
            MsgBox(TranslateText(276, "Název nesmí obsahovat znaky:", Nothing) & " ` ~ ! @ # $ ^ & * ( ) = + [ ] { } \ | ; : ' "" , < > / ?", MsgBoxStyle.Information, gInformation)
            Exit Function
        End If
        ControlText = True
    End Function
End Class
Public Class FrmName2
    Inherits FrmName

    ''' <summary>
    ''' Only emptiness is checked here, so punctuation is allowed. The message depends on whether
    ''' Tag is "S".
    ''' </summary>
    Protected Overrides Function ControlText() As Boolean
        If TxtName.Text = "" Then
            ControlText = False
            If Me.Tag = "S" Then
                MsgBox(TranslateText(172, "Nezadali jste text!", Nothing), MsgBoxStyle.Information, gInformation)
            Else
                MsgBox(TranslateText(171, "Nezadali jste název!", Nothing), MsgBoxStyle.Information, gInformation)
            End If
            Exit Function
        End If
        ControlText = True
    End Function

    ''' <summary>
    ''' The base Load handler is attached in the base constructor, so it runs first, and the
    ''' captions set here replace its ones.
    ''' </summary>
    Private Sub FrmName2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Tag = "S" Then
            Me.Text = TranslateText(381, "Hledání textu", Nothing)
            LblName.Text = TranslateText(383, "Text", Nothing) & Colon()
            CmdOK.Text = TranslateText(265, "&Hledat", Nothing)
        Else
            CmdOK.Text = TranslateText(299, "&Potvrdit", Nothing)
        End If
    End Sub

End Class
''' <summary>
''' Holds a snapshot of a calendar event's editable fields so edits can be rolled back.
''' </summary>
Public Class OriginalValues

#Region "Private variables"

    Private _AllDayEvent As Boolean
    Private _Reminder As Boolean
    Private _Subject As String
    Private _Location As String
    Private _Body As String
    Private _Label As Integer
    Private _BusyStatus As Integer
    Private _StartTime As DateTime
    Private _EndTime As DateTime

    ''' <summary>
    ''' Kept so ReturnOriginalValue writes back into the same event object.
    ''' </summary>
    Protected EditingEvent As XtremeCalendarControl.CalendarEvent

#End Region

    Public Sub New(ByRef pEditingEvent As XtremeCalendarControl.CalendarEvent)

        Me.EditingEvent = pEditingEvent

        With EditingEvent
            _AllDayEvent = .AllDayEvent
            _Subject = .Subject
            _Location = .Location
            _Body = .Body
            _Label = .Label
            _BusyStatus = .BusyStatus
            _Reminder = .Reminder
            _StartTime = .StartTime
            _EndTime = .EndTime
        End With
    End Sub

    ''' <summary>
    ''' Restores all nine snapshotted fields. Does nothing when no event is held.
    ''' </summary>
    Public Sub ReturnOriginalValue()
        If Not IsNothing(Me.EditingEvent) Then
            With Me.EditingEvent
                .AllDayEvent = _AllDayEvent
                .Subject = _Subject
                .Location = _Location
                .Body = _Body
                .Label = _Label
                .BusyStatus = _BusyStatus
                .Reminder = _Reminder
                .StartTime = _StartTime
                .EndTime = _EndTime
            End With
        End If
    End Sub

End Class
