' Row shape for the demo4 set; both times are nullable, so either can be missing.
Namespace Models
Public Class demo4
    Public Property ID As Integer
    Public Property StartTime As Nullable(Of DateTime)
    Public Property EndTime As Nullable(Of DateTime)
    Public Property Task As String
End Class
End Namespace
