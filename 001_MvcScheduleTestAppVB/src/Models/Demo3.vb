' Holds one schedule row with an optional date, optional begin and end times, a station and a
' program.
Namespace Models

    Partial Public Class demo3
        Public Property ID As Integer
        Public Property EventDate As Nullable(Of DateTime)
        Public Property BeginTime As Nullable(Of DateTime)
        Public Property EndTime As Nullable(Of DateTime)
        Public Property Station As String
        Public Property Program As String
    End Class

End Namespace
