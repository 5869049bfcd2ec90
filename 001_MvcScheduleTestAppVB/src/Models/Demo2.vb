' Holds one schedule row with optional begin and end times, a name and task text.
Namespace Models

    Partial Public Class demo2
        Public Property ID As Integer
        Public Property BeginTime As Nullable(Of DateTime)
        Public Property EndTime As Nullable(Of DateTime)
        Public Property Name As String
        Public Property Task As String
    End Class

End Namespace
