' Dialog form that asks for a calendar database file and confirms it only when the path exists. On
' load it sets its captions through TranslateText. The browse button fills the path box from a
' file picker. OK returns DialogResult.OK to the showing code only for an existing file; otherwise
' it warns and stays open.
Option Explicit On

Public Class FrmCalendarFile

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub FrmCalendarPath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CmdCancel.Text = TranslateText(129, "&Storno", Nothing) '&Storno
        Me.CmdOK.Text = TranslateText(456, "&Obnovit", Nothing) '&Obnovit
        Me.LblFile.Text = TranslateText(455, "Soubor kalendáře", Nothing) + Colon() 'Soubor kalendáře:
        ' The title's "#" placeholder is replaced with the form's Tag, so the caller should set
        ' Tag before the form loads.
        Me.Text = TranslateText(454, "Obnova aktuálního plánovacího kalendáře #", Nothing).Replace("#", CStr(Me.Tag))
    End Sub

    Private Sub CmdFileDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFileDialog.Click
        Try
            Dim vForm As New OpenFileDialog
            With vForm
                ' Only a confirmed pick overwrites TxtFile; cancelling the picker keeps any typed
                ' path.
                .Filter = "*.mdb|*.mdb"
                If .ShowDialog() = DialogResult.OK Then
                    Me.TxtFile.Text = .FileName
                End If
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Try
            If (System.IO.File.Exists(Me.TxtFile.Text)) Then
                ' Setting DialogResult closes the modal form; the else branch leaves it open so
                ' the user can correct the path.
                Me.DialogResult = DialogResult.OK
            Else
                MsgBox(TranslateText(457, "Zdrojový soubor nebyl nalezen!", Nothing), MsgBoxStyle.Exclamation, gExclamation) 'Zdrojový soubor nebyl nalezen!
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
End Class
