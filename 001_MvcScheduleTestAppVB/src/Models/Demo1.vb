' Holds one schedule row with a date, optional start and end times, and task text.
Namespace Models

    Partial Public Class demo1
        Public Property ID As Integer
        Public Property StartTime As Nullable(Of DateTime)
        Public Property EndTime As Nullable(Of DateTime)
        Public Property EventDate As DateTime
        Public Property Task As String
    End Class

End Namespace
