' Saves an edited calendar event. The constructor first copies the event's attribute color row,
' and only if Saved is still true afterwards does it stamp a modified time, write the event
' through the calendar data provider and repopulate the main calendar. SaveEventForm overrides the
' write step to refresh the main form and any visible task or find window, and to add new events
' instead of changing them.
Option Strict On
Option Explicit On

Imports System.Data.Odbc

Public Class SaveEvent
    Public Saved As Boolean = True
    Protected EditingEvent As XtremeCalendarControl.CalendarEvent
    Sub New(ByRef pEditingEvent As XtremeCalendarControl.CalendarEvent, Optional ByVal pIsNewEvent As Boolean = False)
        EditingEvent = pEditingEvent

        ' Runs first because the later steps are skipped unless Saved is still true after it.
        SaveEventAttribute()

        If Saved Then
            SetUp()
            Save(pIsNewEvent)
            AfterSave()
        End If
    End Sub
    Protected Sub SaveEventAttribute()
        Dim attributeConnection As OdbcConnection
        If _
        IsCalendarEventAttributeTab(True, False, Saved, Nothing) _
        AndAlso Saved Then

            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), attributeConnection)
            With New CopyRecords
                ' Copies only the Attribute2Color row whose Id is the event label plus one, and
                ' only when that Id exceeds 11; for example, label 14 selects Id 15.
                .Copy(gMDBconfig, attributeConnection, "Attribute2Color", " WHERE Id>11 AND Id=" & (EditingEvent.Label + 1), 0, True, Nothing, 0, True)
                If Not IsNothing(attributeConnection) _
                AndAlso attributeConnection.State = ConnectionState.Open Then
                    attributeConnection.Close()
                End If
            End With
        End If
    End Sub
    Protected Sub SetUp()
        ' Stores the current time as an OLE Automation date string, which Save then copies into
        ' gModifiedEditEvent.
        EditingEvent.CustomProperties.Property("SavedModified") = Now.ToOADate.ToString
    End Sub
    Protected Overridable Sub Save(ByVal pIsNewEvent As Boolean)
        gModifiedEditEvent = CStr(EditingEvent.CustomProperties.Property("SavedModified"))

        FrmMain.Instance.CalendarControl.DataProvider.ChangeEvent(EditingEvent)

    End Sub
    Protected Sub AfterSave()
        FrmMain.Instance.CalendarControl.Populate()
    End Sub
End Class

Public Class SaveEventForm
    Inherits SaveEvent
    Sub New(ByRef pEditingEvent As XtremeCalendarControl.CalendarEvent, ByVal pIsNewEvent As Boolean)
        MyBase.New(pEditingEvent, pIsNewEvent)
    End Sub

    Protected Overrides Sub Save(ByVal pIsNewEvent As Boolean)
        With FrmMain.Instance

            .Update()
            If Not IsNothing(.FrmTasks) _
            AndAlso .FrmTasks.Visible Then
                .FrmTasks.Update()
                .Update()
            End If
            If Not IsNothing(.FrmFindEvents) _
            AndAlso .FrmFindEvents.Visible Then
                .FrmFindEvents.Update()
                .Update()
            End If
            ' New events are added and the whole calendar data is saved, while existing events go
            ' through the base ChangeEvent path.
            If pIsNewEvent Then
                .CalendarControl.DataProvider.AddEvent(EditingEvent)
                gCalendarData.Save()
            Else
                MyBase.Save(pIsNewEvent)
            End If
        End With
    End Sub
End Class
