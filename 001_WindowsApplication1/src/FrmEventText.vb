' Shows the names stored in the file whose path is held in Tag, one list row per 100-byte record,
' and lets the user rename them. Load fills the list through LoadText. Clicking the button or
' activating a row opens FrmName, rejects a name another row already uses, and writes the change
' back through SaveText. Tag equal to gFileEventType selects the type images, help topic and
' captions; any other value gets the attribute ones.
Option Explicit On


Public Class FrmEventText
    Inherits System.Windows.Forms.Form

	Private Zaznam As ListViewItem

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private Sub FrmEventText_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
		If sender.Enabled Then
			If Me.Tag = gFileEventType Then
				Help.ShowHelp(Me, gHelpFile, "event_type.htm")
			Else
				Help.ShowHelp(Me, gHelpFile, "event_attribute.htm")
			End If
		End If

	End Sub

	Private Sub FrmEventText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim Radek As Integer
		Try
			Me.ControlBox = False
			If Me.Tag = gFileEventType Then
				Me.TabEvents.SmallImageList = FrmMain.Instance.ImagesType
				Me.Height = 145
				Me.Text = "Druhy událostí"
			Else
				Me.TabEvents.SmallImageList = FrmMain.Instance.ImagesAttribute
				Me.Text = "Vlastnosti událostí"
			End If
			Me.ControlBox = True
			' A 500-byte file gives rows 1 to 5; row N is loaded from record N and shows image
			' N-1.
			For Radek = 1 To FileLen(CType(Me.Tag, String)) / 100
				Me.Zaznam = New ListViewItem(LoadText(CType(Me.Tag, String), Radek), Radek - 1)
				Me.TabEvents.Items.Add(Me.Zaznam)
			Next
			' With no records Items(0) throws, and AlertError reports it.
			With Me.TabEvents.Items(0)
				.Selected = True
				.Focused = True
			End With
		Catch ex As Exception

			AlertError(ex, "Došlo k neočekávané chybě!")
		End Try
	End Sub

	Private Sub FrmEventText_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		Me.Enabled = True
		Me.TabEvents.Select()
	End Sub

	Private Sub CmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRename.Click
		RenameEvent()
	End Sub

	Private Sub TabEvents_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabEvents.ItemActivate
		RenameEvent()
	End Sub
	Private Sub RenameEvent()
		Dim FrmJmeno As FrmName
		Dim Nalezeno As Boolean
		Try
			FrmJmeno = New FrmName
			Nalezeno = False
			If Me.TabEvents.SelectedItems.Count > 0 Then
				With FrmJmeno
					.Text = "Přejmenovat " & IIf(Me.Tag = gFileEventType, "druh", "vlastnost") & " události"
					.TxtName.Text = Me.TabEvents.SelectedItems.Item(0).Text
				End With
				' The form stays disabled while the dialog is open; Activated also re-enables it.
				Me.Enabled = False
				If FrmJmeno.ShowDialog = DialogResult.OK Then
					Me.Update()
					' Reuses the Zaznam field as the loop variable. The match ignores case and
					' skips the selected row, so changing only the case of its own name is
					' allowed.
					For Each Zaznam In Me.TabEvents.Items
						If (Me.TabEvents.SelectedItems(0).Index <> Zaznam.Index) And LCase(Zaznam.Text) = LCase(FrmJmeno.TxtName.Text) Then
							Nalezeno = True
							Exit For
						End If
					Next
					If Nalezeno Then
						MsgBox(IIf(Me.Tag = gFileEventType, "Druh", "Vlastnost") & " události nelze přejmenovat na název, který již existuje!", MsgBoxStyle.Information, "Informace")
					Else
						' Saves only on a real change; the record number is the list index plus
						' one.
						If Me.TabEvents.SelectedItems.Item(0).Text <> FrmJmeno.TxtName.Text Then
							SaveText(CStr(Me.Tag), Me.TabEvents.SelectedItems.Item(0).Index + 1, FrmJmeno.TxtName.Text)
							Me.TabEvents.SelectedItems.Item(0).Text = FrmJmeno.TxtName.Text
						End If
					End If
				End If
				Me.Enabled = True
			End If
		Catch ex As Exception
			AlertError(ex, "Došlo k neočekávané chybě!")
		End Try
	End Sub
End Class
