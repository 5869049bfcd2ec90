' Builds a new list of the seven day names, Sunday first, by casting 0–6 to DayOfWeek.
Namespace MvcScheduleTestApp
Public NotInheritable Class Utility

    Private Sub New()
    End Sub
    Public Shared ReadOnly Property DaysOfWeekList As List(Of String)
        Get
            Return (New Integer() {0, 1, 2, 3, 4, 5, 6}).Select(Function(i) CType(i, DayOfWeek).ToString()).ToList()
        End Get
    End Property

End Class
End Namespace
