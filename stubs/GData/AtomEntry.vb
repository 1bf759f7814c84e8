' Stand-in for the Google Data API client's Atom entry (Google.GData.Client.AtomEntry), which no
' registry serves: only the members that Form1 reads and writes.
Namespace Client

    Public Class AtomEntry
        Public ReadOnly Property Title As New AtomText()
        Public ReadOnly Property Content As New AtomContent()
    End Class

    Public Class AtomText
        Public Property Text As String = ""
    End Class

    Public Class AtomContent
        Public Property Content As String = ""
    End Class

End Namespace
