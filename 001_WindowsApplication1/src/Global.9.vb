' With Option Compare Text, = and Like on strings in this module ignore case, but the
' String.Equals calls below still compare exactly. The module reads and writes numbered
' fixed-length text records in random-access files. It also merges a freshly built reminder row
' into a ListView by matching its third column, comparing it, and overwriting or deleting rows.
Option Compare Text

Partial Friend Module [Global]

#Region "Reminder"

    Public Structure ReminderStructure
        Dim sMinutes As Integer ' čas: minuty před nastavenou připomínkou
        <VBFixedString(50)> Dim sText As String ' poznámka
    End Structure

#End Region

#Region "Text Array for Language implementation"

    Public Structure TextStructure
        <VBFixedString(100)> Dim sText As String ' poznámka
    End Structure

    Public Structure TextStructureIndex
        Dim sRow As Integer
        Dim sLabel As Integer
    End Structure

    ''' <summary>
    ''' Record pRecord (from 1) of a file of 100-byte TextStructure records, without its padding.
    ''' </summary>
    Public Function LoadText(ByVal pFile As String, ByVal pRecord As Integer) As String
        Dim lRow As TextStructure
        Dim lFileNumber As Integer = FreeFile()
        ' Len(lRow) is the record length, so record n is read from position (n-1) times that
        ' length. Other processes may read the file but not write to it while it is open.
        FileOpen(lFileNumber, pFile, OpenMode.Random, OpenAccess.Read, OpenShare.LockWrite, Len(lRow))
        FileGet(lFileNumber, lRow, pRecord)
        FileClose(lFileNumber)
        Return lRow.sText.TrimEnd()
    End Function

    Public Sub SaveText(ByVal pFile As String, ByVal pRecord As Integer, ByVal pText As String)
        Dim lRow As TextStructure
        ' The fixed-length field is padded or cut to 100 characters when written.
        lRow.sText = pText
        Dim lFileNumber As Integer = FreeFile()
        ' Other processes can neither read nor write until FileClose, and putting a record past
        ' the end lengthens the file.
        FileOpen(lFileNumber, pFile, OpenMode.Random, OpenAccess.Write, OpenShare.LockReadWrite, Len(lRow))
        FilePut(lFileNumber, lRow, pRecord)
        FileClose(lFileNumber)
    End Sub

#End Region

    Private Structure ConfigStructure
        Dim sCol As Byte
        Dim sCol1 As Boolean
        Dim sCol2 As Double
        Dim sCol3 As Date
        <VBFixedString(200)> Dim sCol4 As String
    End Structure

    Private Structure Config2Structure
        Dim sCol As Byte
        Dim sCol1 As Boolean
        Dim sCol2 As Double
    End Structure

    Public Structure ConfigAddition
        <VBFixedString(100)> Dim sPath As String
        <VBFixedString(44)> Dim sFile As String
    End Structure

    ''' <summary>
    ''' The forms that create a LoadObjects, passed as its Byte correction.
    ''' </summary>
    Public Enum FormsType As Byte
        FrmLocationsList
    End Enum

    ''' <summary>
    ''' A match at pPozDisplayed or the row after it is refreshed if it differs, and True is
    ''' returned. A match further down is deleted and the result stays False, as it does when
    ''' nothing matches. For example, with pPozDisplayed 3, a match at 4 is updated and row 3 is
    ''' removed, so the match moves up to 3.
    ''' </summary>
    Private Function FindReminderItem(ByRef pTabEvents As ListView, ByVal pNewItem As ListViewItem, ByVal pPozDisplayed As Integer) As Object

        FindReminderItem = False

        Dim indexNewItem As Integer

        For indexNewItem = pPozDisplayed To pTabEvents.Items.Count - 1

            If pNewItem.SubItems(2).Text.Equals(pTabEvents.Items(indexNewItem).SubItems(2).Text) Then

                If indexNewItem = pPozDisplayed OrElse indexNewItem = pPozDisplayed + 1 Then

                    If Not RemiderItemEquals(pTabEvents.Items(indexNewItem), pNewItem) Then RemiderItemReplace(pTabEvents.Items(indexNewItem), pNewItem)

                    If indexNewItem = pPozDisplayed + 1 Then

                        pTabEvents.Items(pPozDisplayed).Remove()

                    End If

                    FindReminderItem = True

                Else

                    pTabEvents.Items(indexNewItem).Remove()

                End If

                Exit For

            End If

        Next

    End Function

    ''' <summary>
    ''' Returns True only if back colour, boldness and every subitem text match; once a test fails,
    ''' AndAlso keeps the result False. The existing row needs at least as many subitems as the new
    ''' one.
    ''' </summary>
    Private Function RemiderItemEquals(ByVal pExistItem As ListViewItem, ByVal pNewItem As ListViewItem) As Boolean

        RemiderItemEquals = pExistItem.BackColor.Equals(pNewItem.BackColor) AndAlso pExistItem.Font.Bold.Equals(pNewItem.Font.Bold)

        Dim indexNewItemSubItem As Integer

        For indexNewItemSubItem = 0 To pNewItem.SubItems.Count - 1

            If RemiderItemEquals AndAlso pExistItem.SubItems(indexNewItemSubItem).Text.Equals(pNewItem.SubItems(indexNewItemSubItem).Text) Then
                RemiderItemEquals = True
            Else
                RemiderItemEquals = False
            End If

        Next

    End Function

    ''' <summary>
    ''' Overwrites the existing row in place, so its position in the list is unchanged.
    ''' </summary>
    Private Function RemiderItemReplace(ByVal pExistItem As ListViewItem, ByVal pNewItem As ListViewItem) As Boolean

        pExistItem.BackColor = pNewItem.BackColor
        pExistItem.Font = pNewItem.Font

        Dim indexNewItemSubItem As Integer

        For indexNewItemSubItem = 0 To pNewItem.SubItems.Count - 1

            pExistItem.SubItems(indexNewItemSubItem).Text = pNewItem.SubItems(indexNewItemSubItem).Text

        Next

    End Function

End Module
