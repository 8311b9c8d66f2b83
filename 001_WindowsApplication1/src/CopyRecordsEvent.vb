' Copies one calendar event, its attribute colour mapping and its recurrence pattern into a target
' database, and rewires the new IDs. The event is inserted first. When it recurs, its new ID from
' @@IDENTITY becomes the pattern's mastereventid, and the pattern's new ID is then written back
' into the event.
Imports System.Data.Odbc

Public Class CopyRecordsEvent
    Inherits CopyRecords

    Private NewEventID As Integer
    Private NewRecurrenceID As Integer
    Private Reader As OdbcDataReader

    'Copie un évènement calendar vers Pocket Outlook
    Public Sub CopyEvent(ByRef pCnMdbSource As OdbcConnection, ByRef pCnMdbTarget As OdbcConnection, ByVal pEventID As Integer, ByVal pRecurrenceID As Integer, ByVal pEventAttribute As Integer)

        'Recopier l'évènement et sauvegarder le nouvel ID de l'évènement
        Copy(pCnMdbSource, pCnMdbTarget, "Event", " WHERE EventID=" & pEventID, 1, False, "recurrencepatternid", IIf(pRecurrenceID = 0, 0, -999), False)
        'Recopier la Map Attribute2Color
        If IsCalendarEventAttributeTab(False, False, False, pCnMdbTarget) Then
            ' Synchronizes from first field 0, so a target row with the same first-column value is
            ' updated rather than duplicated.
            Copy(gMDBconfig, pCnMdbTarget, "Attribute2Color", " WHERE Id>11" & " AND Id=" & pEventAttribute, 0, True, Nothing, 0)
        End If

        ' The WHERE clauses travel in the suffix, so only the selected row is read, while the
        ' INSERT uses the bare table name. For a recurring event, recurrencepatternid was inserted
        ' as -999, and the UPDATE below replaces it.
        If pRecurrenceID <> 0 Then

            SelectODBC("SELECT @@IDENTITY as insert_id", pCnMdbTarget, Reader, False)
            If Reader.Read Then
                NewEventID = Reader("INSERT_ID")
                Reader.Close()
                Copy(pCnMdbSource, pCnMdbTarget, "RecurrencePattern", " WHERE RecurrencePatternID=" & pRecurrenceID, 1, False, "mastereventid", NewEventID, False)
                SelectODBC("SELECT @@IDENTITY as insert_id", pCnMdbTarget, Reader, False)
                If Reader.Read Then
                    NewRecurrenceID = Reader("INSERT_ID")
                    CommandODBC("UPDATE Event SET RecurrencePatternID=" & NewRecurrenceID & " WHERE EventID=" & NewEventID, pCnMdbTarget, False, False)
                End If
            End If
        End If

    End Sub


End Class
