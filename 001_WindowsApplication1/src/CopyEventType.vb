''' <summary>
''' The fields of a copied event (gCopyEvent), pasted as a new event.
''' </summary>
Public Class CopyEventType
    Public Subject, Location, Body As String
    Public StartTime, EndTime As Date
    Public AllDayEvent, Reminder As Boolean
    Public ReminderMinutesBeforeStart, Label, BusyStatus As Integer
End Class
