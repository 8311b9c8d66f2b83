''' <summary>
''' Shows a cancellable waiting window and keeps its picture box animated. The caption is chosen by
''' the form's Tag: "A", "S", or anything else.
''' </summary>
Public Class FrmLoading

    Private Sub FrmLoading_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)

            If Me.Tag = "A" Then
                Text = TranslateText(429, "Aktivuji aplikaci ...", Nothing)
            ElseIf Me.Tag = "S" Then
                Text = TranslateText(445, "Odesílám popis výrobci aplikace ...", Nothing)
            Else
                Text = TranslateText(405, "Kontroluji aktualizace ...", Nothing)
            End If

            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                        ControlStyles.UserPaint Or _
                        ControlStyles.DoubleBuffer, True)
            Me.UpdateStyles()

            ' ImageAnimator calls OnFrameChanged when a frame is due. Invalidating the picture box
            ' repaints it with that frame, and the double buffering set above stops those repaints
            ' from flickering.
            System.Drawing.ImageAnimator.Animate(PictureBox.Image, New EventHandler(AddressOf Me.OnFrameChanged))

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub OnFrameChanged(ByVal o As Object, ByVal e As EventArgs)
        PictureBox.Invalidate()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

End Class
