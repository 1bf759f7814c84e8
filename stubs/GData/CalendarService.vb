' Stand-in for the Google Data API client's calendar service and for Google Calendar itself, which
' can't be had here. setUserCredentials and Insert play the sign-in: an empty calendar address or
' password is refused. An accepted entry is appended, as an Atom entry, to the account's local feed
' file, <LocalApplicationData>/GData/<calendar address>.atom (~/.local/share/GData/ under Mono).
Imports System.IO
Imports System.Xml.Linq
Imports Google.GData.Client

Namespace Calendar

    Public Class EventEntry
        Inherits AtomEntry

        Public ReadOnly Property Locations As New List(Of Extensions.Where)
        Public ReadOnly Property Times As New List(Of Extensions.When)
    End Class

    Public Class CalendarService
        Private Shared ReadOnly Atom As XNamespace = "http://www.w3.org/2005/Atom"
        Private Shared ReadOnly Gd As XNamespace = "http://schemas.google.com/g/2005"

        Private ReadOnly applicationName As String
        Private user As String = ""
        Private password As String = ""

        Public Sub New(ByVal applicationName As String)
            Me.applicationName = applicationName
        End Sub

        Public Sub setUserCredentials(ByVal user As String, ByVal password As String)
            Me.user = If(user, "")
            Me.password = If(password, "")
        End Sub

        ''' <summary>
        ''' Unlike the Google Data client, which posts the entry to feedUri and returns the entry
        ''' the server sends back, this returns the very object it was given, and feedUri only
        ''' becomes the id of a newly made feed.
        ''' </summary>
        Public Function Insert(ByVal feedUri As Uri, ByVal entry As AtomEntry) As AtomEntry
            If user = "" OrElse password = "" Then
                Throw New UnauthorizedAccessException("Sign-in failed: the calendar address and password are required.")
            End If
            Dim path As String = FeedPath(user)
            Dim feed As XDocument
            If File.Exists(path) Then
                feed = XDocument.Load(path)
            Else
                Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path))
                feed = New XDocument(New XElement(Atom + "feed", New XElement(Atom + "title", user),
                                                  New XElement(Atom + "generator", applicationName),
                                                  New XElement(Atom + "id", feedUri.ToString())))
            End If
            Dim item As New XElement(Atom + "entry",
                                     New XElement(Atom + "title", entry.Title.Text),
                                     New XElement(Atom + "content", entry.Content.Content))
            Dim calendarEvent As EventEntry = TryCast(entry, EventEntry)
            If calendarEvent IsNot Nothing Then
                For Each place In calendarEvent.Locations
                    item.Add(New XElement(Gd + "where", New XAttribute("valueString", place.ValueString)))
                Next
                For Each span In calendarEvent.Times
                    item.Add(New XElement(Gd + "when",
                                          New XAttribute("startTime", span.StartTime.ToString("yyyy-MM-ddTHH:mm:ss")),
                                          New XAttribute("endTime", span.EndTime.ToString("yyyy-MM-ddTHH:mm:ss"))))
                Next
            End If
            feed.Root.Add(item)
            feed.Save(path)
            Return entry
        End Function

        Private Shared Function FeedPath(ByVal account As String) As String
            Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GData", account & ".atom")
        End Function
    End Class

End Namespace
