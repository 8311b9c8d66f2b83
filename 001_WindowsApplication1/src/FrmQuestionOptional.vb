' A Yes/No question dialog with a "ask again" checkbox. On load it translates its captions and
' focuses the child control whose name is stored in Tag, so Tag must be set before showing.
Option Strict Off
Option Explicit On


Public Class FrmQuestionOptional
    Inherits System.Windows.Forms.Form

    Private Sub FrmQuestionOptional_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CmdYes.Text = TranslateText(277, "&Ano", Nothing)
        CmdNo.Text = TranslateText(278, "&Ne", Nothing)
        ChbRepeatQuestion.Text = TranslateText(279, "Dotazovat se i příště", Nothing)
        Text = TranslateText(280, "Dotaz", Nothing)
        With Controls.Item(Tag)
            .Focus()
            .Select()
        End With
    End Sub

End Class
