''' <summary>
''' The about window, which FreeWin also shows on its own while VALUES2 record 18 is False. It
''' shows the program and version (the main window's Tag), the user that TrialLicence reads (user
''' value 60) and the web and donation links. Showing it sets record 18, which FreeWin resets every
''' 30 days.
''' </summary>
Public Class FrmFreeWin

    Private Sub FrmFreeWin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Text = TranslateText(41, "&O aplikaci ...", Nothing).Replace("&", "").Replace("...", "").Trim
            LblApplication.Text = FrmMain.Instance.Tag
            LblUser.Text = TranslateText(732, "Uživatel", Nothing) & Colon() & " " & RegisterUserValue(60, Nothing, False, False)
            LblUser.Visible = RegisterUserValue(60, Nothing, False, False) <> ""
            LnkApplication.Text = gApplicationLink
            LnkApplication.Tag = gDomain
            LnkDonation.Text = TranslateText(733, "Podpořit vývoj aplikace", Nothing)
            LnkDonation.Tag = gDonation
            CmdClose.Text = TranslateText(734, "&Zavřít", Nothing)

            Save2Config(18, True, "VALUES2.CFG")
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub LnkApplication_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkApplication.LinkClicked, LnkDonation.LinkClicked
        Try
            System.Diagnostics.Process.Start(sender.Tag)
        Catch ex As Exception
            MsgBox(TranslateText(427, "Nelze otevřít webové stránky ""#""!", Nothing).Replace("#", sender.Tag) & vbNewLine & TranslateText(428, "Zkuste je otevřít přes Váš internetový prohlížeč.", Nothing), MsgBoxStyle.Information, gInformation)
        End Try
    End Sub

End Class
