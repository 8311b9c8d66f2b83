Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' An owner-drawn combo box whose items (ComboBoxIconItem) show an image from ImageList before
''' their text. MySelectedIndex is the selected item's value, not its position.
''' </summary>
Public Class ImageComboBox
    Inherits ComboBox

    Public Property ImageList As ImageList

    ''' <summary>
    ''' The value of the selected item, -1 when none is selected. Setting it selects the first item
    ''' with that value, or none when no item has it.
    ''' </summary>
    Public Property MySelectedIndex() As Integer
        Get
            If SelectedIndex < 0 Then Return -1
            Return Items(SelectedIndex).Value
        End Get
        Set(ByVal value As Integer)
            For i As Integer = 0 To Items.Count - 1
                If Items(i).Value = value Then
                    SelectedIndex = i
                    Exit Property
                End If
            Next
            SelectedIndex = -1
        End Set
    End Property

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index > -1 Then
            Dim Item As ComboBoxIconItem = Items(e.Index)
            Dim TextLeft As Integer = e.Bounds.Left
            If Not IsNothing(ImageList) Then
                ' Items without an image (-1) keep the image's space, so all texts line up.
                If Item.ImageIndex > -1 Then ImageList.Draw(e.Graphics, e.Bounds.Left, e.Bounds.Top + (e.Bounds.Height - ImageList.ImageSize.Height) \ 2, Item.ImageIndex)
                TextLeft += ImageList.ImageSize.Width + 2
            End If
            e.Graphics.DrawString(Item.Text, e.Font, New SolidBrush(e.ForeColor), TextLeft, e.Bounds.Top)
        End If
        e.DrawFocusRectangle()
        MyBase.OnDrawItem(e)
    End Sub
End Class

''' <summary>
''' An ImageComboBox item: its text, its image index in the combo's ImageList (-1 for none) and
''' its value.
''' </summary>
Public Class ComboBoxIconItem
    Public Text As String
    Public ImageIndex As Integer
    Public Value As Integer

    ''' <summary>
    ''' An image-only item whose value is its image index.
    ''' </summary>
    Public Sub New(ByVal pImageIndex As Integer)
        Me.New("", pImageIndex, pImageIndex)
    End Sub

    Public Sub New(ByVal pText As String, ByVal pImageIndex As Integer, ByVal pValue As Integer)
        Text = pText
        ImageIndex = pImageIndex
        Value = pValue
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
