' Stand-in for the Google Data API client's event extensions (Google.GData.Extensions), which no
' registry serves: an event's place and its start and end.
Namespace Extensions

    Public Class Where
        Public Property ValueString As String = ""
    End Class

    Public Class [When]
        Public Sub New(ByVal startTime As DateTime, ByVal endTime As DateTime)
            Me.StartTime = startTime
            Me.EndTime = endTime
        End Sub

        Public ReadOnly Property StartTime As DateTime
        Public ReadOnly Property EndTime As DateTime
    End Class

End Namespace
