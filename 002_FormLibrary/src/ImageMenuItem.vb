' Owner-draws WinForms MenuItem objects with an icon, a font and colors. Add stores each item's
' layout in a LocalMenuItem value in an ArrayList and hooks the item's MeasureItem and DrawItem
' events to this instance. The handlers find the stored record whose MenuItem is the sender and
' pass it to DoMeasure or DoDraw. Items must be added in display order, starting with number 0,
' because the running top position is reset at 0 and advanced by each later item. Back color and
' start offset come from the constructor for every item, while font and text color can be
' overridden per Add.
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections
Imports System.Drawing.Printing
Imports System


Public Class ImageMenuItem
#Region "Variables"
    Private _MenuItems As New ArrayList()
    Private _Font As Font = System.Windows.Forms.SystemInformation.MenuFont
    Private _TextColor As Color = System.Drawing.SystemColors.MenuText
    Private _BackColor As Color = System.Drawing.SystemColors.Control

    ''' <summary>
    ''' Vertical offset added to the text position of every item and to the icon of non-separator
    ''' items.
    ''' </summary>
    Private _StartPozition As Byte

    Private Structure LocalMenuItem
        Dim MenuItemNumber As Integer
        Dim MenuItem As MenuItem
        Dim Image As Image
        Dim IconRectangle As Rectangle
        Dim TextLeft As Integer
        Dim TextTopPosition As Integer
        Dim Font As Font
        Dim TextColor As Color
        Dim Height As Integer
        Dim Width As Integer
        Dim IsSeperator As Boolean
        Dim BackColor As Color
    End Structure

    ''' <summary>
    ''' These heights are used both to advance the stored positions in Add and to report heights in
    ''' DoMeasure, so stored coordinates line up with the measured rows.
    ''' </summary>
    Private Const NORMALITEMHEIGHT As Integer = 20
    Private Const SEPITEMHEIGHT As Integer = 12
    Private Const EXTRAWIDTH As Integer = 30
    Private Const ICONSIZE16 As Integer = 16
    Private Const ICONSIZE15 As Integer = 15
    ''' <summary>
    ''' Y position of the most recently added item, carried between Add calls.
    ''' </summary>
    Private TopPosition As Integer
    Private LeftPosition As Integer
#End Region
#Region "Constructors"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fonts larger than 12 points are replaced by a 12-point font of the same name and style, so a
    ''' 14pt font becomes 12pt.
    ''' </summary>
    Public Sub New(ByVal Font As Font)
        _Font = Font
        If _Font.Size > 12 Then
            _Font = New Font(_Font.Name, 12, _Font.Style)
        End If
    End Sub

    Public Sub New(ByVal BackColor As Color, ByVal StartPozition As Byte)
        _BackColor = BackColor
        _StartPozition = StartPozition
    End Sub

    Public Sub New(ByVal Font As Font, ByVal TextColor As Color)
        _TextColor = TextColor
        _Font = Font
        If _Font.Size > 12 Then
            _Font = New Font(_Font.Name, 12, _Font.Style)
        End If
    End Sub
#End Region
#Region "Handling"
    Public Sub Add(ByVal MenuItem As MenuItem, ByVal Icon As Image, ByVal MenuItemNumber As Integer, ByVal IsSeperator As Boolean)
        Add(MenuItem, Icon, MenuItemNumber, IsSeperator, _Font, _TextColor)
    End Sub

    Public Sub Add(ByVal MenuItem As MenuItem, ByVal Icon As Image, ByVal MenuItemNumber As Integer, ByVal IsSeperator As Boolean, _
                   ByVal Font As Font)
        Add(MenuItem, Icon, MenuItemNumber, IsSeperator, Font, _TextColor)
    End Sub

    Public Sub Add(ByVal MenuItem As MenuItem, ByVal Icon As Image, ByVal MenuItemNumber As Integer, ByVal IsSeperator As Boolean, _
                    ByVal Font As Font, ByVal TextColor As Color)
        Dim Rect As Rectangle
        Dim LMI As LocalMenuItem
        ' The increment uses the new item's own separator flag, not the previous item's. Adding
        ' normal 0, normal 1, separator 2 and normal 3 gives tops 0, 20, 32 and 52.
        If MenuItemNumber = 0 Then
            LeftPosition = 2
            TopPosition = 0
        Else
            TopPosition += IIf(IsSeperator, SEPITEMHEIGHT, NORMALITEMHEIGHT)
            LeftPosition = 2
        End If
        If IsSeperator Then
            Rect = New Rectangle(LeftPosition, TopPosition, ICONSIZE16, ICONSIZE15)
        Else
            Rect = New Rectangle(LeftPosition, TopPosition + _StartPozition, ICONSIZE16, ICONSIZE15)
        End If
        ' Without OwnerDraw the menu would not raise MeasureItem or DrawItem, and the handlers
        ' below would never run.
        MenuItem.OwnerDraw = True
        LMI.MenuItemNumber = MenuItemNumber
        LMI.Font = Font
        LMI.MenuItem = MenuItem
        LMI.Image = Icon
        LMI.TextLeft = LeftPosition + ICONSIZE16
        LMI.TextTopPosition = TopPosition
        LMI.IconRectangle = Rect
        LMI.TextColor = TextColor
        LMI.IsSeperator = IsSeperator
        LMI.BackColor = _BackColor
        _MenuItems.Add(LMI)
        ' The handlers look records up by reference and stop at the first match, so a MenuItem
        ' added twice is handled with its first record.
        AddHandler MenuItem.DrawItem, AddressOf Me.DrawItemHandler
        AddHandler MenuItem.MeasureItem, AddressOf Me.MesaureItemHandler
    End Sub
#End Region
    Private Sub DoDraw(ByVal LI As LocalMenuItem, ByRef e As DrawItemEventArgs)
        Dim e2 As Graphics
        e2 = e.Graphics
        Dim Sz As SizeF
        Sz = e.Graphics.MeasureString(LI.MenuItem.Text, _Font)

        Dim TextLoc As PointF
        TextLoc = New PointF(CSng(LI.TextLeft), CSng(LI.TextTopPosition + _StartPozition))
        Dim TextHeight As Integer
        TextHeight = CType(Sz.Height, Integer)
        Dim MyFont As Font
        MyFont = New Font(LI.Font, FontStyle.Underline)
        ' State is compared for exact equality, not as flags. None, NoAccelerator and exactly
        ' Disabled|Grayed (with or without NoAccelerator) fill with the item's own back color. Any
        ' other state, such as Selected, fills with the system-supplied e.BackColor.
        If ((e.State = DrawItemState.None) Or (e.State = DrawItemState.NoAccelerator)) Then
            e2.FillRectangle(New SolidBrush(LI.BackColor), e.Bounds)
        ElseIf (e.State = (DrawItemState.Disabled Or DrawItemState.Grayed) Or (e.State = (DrawItemState.Disabled Or DrawItemState.Grayed Or DrawItemState.NoAccelerator))) Then
            e2.FillRectangle(New SolidBrush(LI.BackColor), e.Bounds)

        Else
            e2.FillRectangle(New SolidBrush(e.BackColor), e.Bounds)
        End If
        Dim Seperated As Boolean
        ' An image takes precedence, so the separator line is drawn only when there is no image.
        ' With an image, the text is still drawn.
        If LI.Image IsNot Nothing Then
            e2.DrawImage(LI.Image, LI.IconRectangle)
        ElseIf LI.IsSeperator Then
            ' The line sits 11 pixels below the text top, roughly centered in the 12-pixel
            ' separator row.
            e2.DrawLine(New Pen(LI.TextColor, 1.0F), TextLoc.X, TextLoc.Y + 11.0F, TextLoc.X + LI.Width + EXTRAWIDTH, _
                        TextLoc.Y + 11.0F)
            Seperated = True
        End If
        If Not Seperated Then
            If LI.MenuItem.Enabled Then
                If ((e.State = DrawItemState.None) Or (e.State = DrawItemState.NoAccelerator)) Then
                    e2.DrawString(LI.MenuItem.Text, LI.Font, New SolidBrush(LI.TextColor), TextLoc)
                    ' The first character is drawn again in the underlined font over the same
                    ' spot, underlining it. In the NoAccelerator state this is skipped.
                    If e.State = DrawItemState.None Then
                        e2.DrawString(Left(LI.MenuItem.Text, 1), MyFont, New SolidBrush(LI.TextColor), TextLoc)
                    End If
                Else
                    e2.DrawString(LI.MenuItem.Text, LI.Font, New SolidBrush(e.ForeColor), TextLoc)
                    If e.State = DrawItemState.Selected Then
                        e2.DrawString(Left(LI.MenuItem.Text, 1), MyFont, New SolidBrush(e.ForeColor), TextLoc)
                    End If
                End If
            Else
                ' Disabled items always use the system gray text color, whatever TextColor was
                ' given.
                e2.DrawString(LI.MenuItem.Text, LI.Font, New SolidBrush(SystemColors.GrayText), TextLoc)
                If e.State = (DrawItemState.Disabled Or DrawItemState.Grayed) Then
                    e2.DrawString(Left(LI.MenuItem.Text, 1), MyFont, New SolidBrush(SystemColors.GrayText), TextLoc)
                End If
            End If
        End If
    End Sub

    Private Sub DoMeasure(ByVal LI As LocalMenuItem, ByRef e As MeasureItemEventArgs)
        Dim strText As String = LI.MenuItem.Text
        Dim sz As SizeF
        Dim Parts() As String
        Parts = strText.Split(New Char() {","c})
        ' Width comes from the text before the first comma with ampersands removed, plus 30. For
        ' example, "&Open,Ctrl+O" is measured as "Open".
        sz = e.Graphics.MeasureString(Parts(0).Replace("&", ""), LI.Font)
        e.ItemWidth = CInt(CType(sz.Width, Single) + EXTRAWIDTH)
        ' Only text that is exactly "-" gets the 12-pixel separator height. The IsSeperator flag
        ' is not consulted here.
        If LI.MenuItem.Text = "-" Then
            e.ItemHeight = SEPITEMHEIGHT
        Else
            e.ItemHeight = NORMALITEMHEIGHT
        End If
        LI.Height = e.ItemHeight
        LI.Width = e.ItemWidth
    End Sub

    ''' <summary>
    ''' Scans the list linearly, comparing by reference, so the cost grows with the number of added
    ''' items.
    ''' </summary>
    Public Sub DrawItemHandler(ByVal sender As Object, ByVal e As DrawItemEventArgs)

        Dim LI As LocalMenuItem
        For Each LI In _MenuItems
            If LI.MenuItem Is sender Then
                DoDraw(LI, e)
                Exit For
            End If
        Next
    End Sub

    Public Sub MesaureItemHandler(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
        Dim LI As LocalMenuItem
        For Each LI In _MenuItems
            If LI.MenuItem Is sender Then
                DoMeasure(LI, e)
                Exit For
            End If
        Next
    End Sub
End Class
