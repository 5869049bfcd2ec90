' Holds one meeting as plain data: start and end times, the date it falls on and its task text,
' each copied unchanged from the constructor's arguments.
Namespace Models
Public Class Meeting
    Public Property StartTime As Date
    Public Property EndTime As Date
    Public Property EventDate As Date
    Public Property Task As String
    Public Sub New(ByVal startTime As Date, ByVal endTime As Date, ByVal eventDate As Date, ByVal task As String)
        Me.StartTime = startTime
        Me.EndTime = endTime
        Me.EventDate = eventDate
        Me.Task = task
    End Sub
End Class
End Namespace
