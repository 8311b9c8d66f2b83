' Event handlers for FrmMain's menus. They change the letter case of text selected in the control
' that opened a context menu, store navigation-pane and analog-clock choices in VALUES.CFG and
' VALUES2.CFG, and forward toolbar and menu clicks to other handlers. Most handlers read menu
' Tags, or the source control's Tag, as configuration key and value. They save the value first and
' then call SetNavigationPaneObjects(0, True) or SetForeColor, so the refresh reads the new
' setting. Sender members are reached late-bound, so a sender without the expected properties
' throws.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System
Imports System.Windows.Forms
Imports System.IO.File
Imports System.Threading.Thread
Imports System.Diagnostics.Process
Imports System.Environment
Imports gma.UserActivityMonitor
#End Region

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Menus"

    ''' <summary>
    ''' Both case items share this handler, and the sender's Name picks upper or lower case.
    ''' </summary>
    Private Sub mnuMakeCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeUCase.Click, mnuMakeLCase.Click
        Dim Control As Object
        Dim selStart As Integer
        Dim selLen As Integer

        Try
            'Zabezpecenie, ked sender bol pouzity zly
            Control = sender.Owner.SourceControl

            ' Selection is captured before Text is reassigned, because replacing Text loses the
            ' selection, and the saved values restore it afterwards.
            selStart = Control.SelectionStart
            selLen = Control.SelectionLength
            If Control.SelectionLength > 0 Then
                If sender.Name = mnuMakeUCase.Name Then
                    ' For example, "abcdef" with start 2 and length 3 becomes "abCDEf". The length
                    ' does not change, so the rest of the text keeps its position.
                    Control.Text = Control.Text.Remove(selStart, selLen).Insert(selStart, Control.SelectedText.ToUpper)
                Else
                    Control.Text = Control.Text.Remove(selStart, selLen).Insert(selStart, Control.SelectedText.ToLower)
                End If
                Control.Select(selStart, selLen)
            End If

            Control = Nothing
        Catch ex As Exception
            ' Errors from the late-bound lookup or the text replacement are reported through
            ' AlertError and not propagated.
            AlertError(ex, Nothing)
        End Try
    End Sub


    Private Sub month_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1month.Click, mnu2months.Click, mnu3months.Click
        ' The parent item's Tag is the key and the clicked item's Tag is the value written, and
        ' then the pane is rebuilt from the configuration.
        SaveConfig(sender.OwnerItem.Tag, sender.Tag, "VALUES.CFG")
        SetNavigationPaneObjects(0, True)
    End Sub

    Private Sub ContextMenuPanelRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCalendarSelectShow.Click, mnuWeekShow.Click, mnuAnalogClock.Click, mnuSecondHand.Click
        ' Passes the item's Tag and the negation of its Checked value as it stands when the
        ' handler runs.
        SetNavigationPaneObjects(sender.Tag, Not sender.Checked)
    End Sub

    Private Sub AnalogClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBigAnalogClock.Click, mnuSmallAnalogClock.Click
        Save2Config(sender.OwnerItem.Tag, sender.Tag, "VALUES2.CFG")
        SetNavigationPaneObjects(0, True)
    End Sub

    Private Sub mnuColorAnalogClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorAnalogClock.Click
        Try
            ' The ARGB integer stored under the item's Tag seeds the dialog, so it opens on the
            ' current color.
            ColorDialog.Color = Color.FromArgb(Load2Config(sender.Tag, False, "VALUES2.CFG"))
            If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Saved only when the dialog is confirmed, so Cancel leaves both the configuration
                ' and the display unchanged.
                Save2Config(sender.Tag, ColorDialog.Color.ToArgb, "VALUES2.CFG")
                SetNavigationPaneObjects(0, True)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub ContextMenuColor_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuColor.Opening
        For Each mnu In sender.Items
            ' An item is checked only when its Tag equals the value stored under the source
            ' control's Tag.
            mnu.Checked = Load2Config(sender.SourceControl.Tag, False, "VALUES2.CFG") = mnu.Tag
        Next
    End Sub

    Private Sub mnuControlText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuControlText.Click, mnuGrayText.Click
        ' The key comes from the source control's Tag and the value from the clicked item's Tag,
        ' and SetForeColor then reapplies the colors.
        Save2Config(sender.Owner.SourceControl.Tag, sender.Tag, "VALUES2.CFG")
        SetForeColor()
    End Sub

#End Region

#Region "Menus"

    ''' <summary>
    ''' Has no Handles clause. If the link cannot be opened, the message substitutes gTranslation
    ''' for "#".
    ''' </summary>
    Private Sub TranslationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Web stranka
        Try
            Process.Start(gTranslation)
        Catch ex As Exception
            MsgBox(TranslateText(427, "Nelze otevřít webové stránky ""#""!", Nothing).Replace("#", gTranslation) & vbCrLf & _
                    TranslateText(428, "Zkuste je otevřít přes Váš internetový prohlížeč.", Nothing), MsgBoxStyle.Information, gInformation)
        End Try
    End Sub

    Private Sub mnuMergeData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrBackupCalendar.Click, mnuBackupCalendar.Click
        ' The toolbar button and the menu item both forward to mnuBackupCalendar_Click with the
        ' same arguments.
        mnuBackupCalendar_Click(sender, e)
    End Sub

    Private Sub mnuUpdate_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        ' Forwards with True as the extra third argument.
        mnuUpdate_Click(sender, e, True)
    End Sub

#End Region

End Class
