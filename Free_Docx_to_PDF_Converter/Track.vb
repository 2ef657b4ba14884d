' Sends a Google Analytics pageview built from a Page's host name, path and title. Action runs
' start on a new thread so the caller does not wait for the network request. start builds the
' request, attaches a fresh client id and sends it. Any exception is written to the console rather
' than rethrown.
Imports System.Threading
Imports GoogleMeasurementProtocol
Imports GoogleMeasurementProtocol.Parameters

Namespace Free_Docx_to_PDF_Converter
Public Class Page
    Private _hostname As String
    Public Property hostname() As String
        Get
            Return _hostname
        End Get
        Set(value As String)
            _hostname = value
        End Set
    End Property

    Private _docpath As String
    Public Property docpath() As String
        Get
            Return _docpath
        End Get
        Set(value As String)
            _docpath = value
        End Set
    End Property

    Private _doctitle As String
    Public Property doctitle() As String
        Get
            Return _doctitle
        End Get
        Set(value As String)
            _doctitle = value
        End Set
    End Property
End Class

Public Class Track

    Public Shared Sub Action(page As Page)
        Dim thr As New Thread(Sub() start(page))
        ' A background thread does not keep the process alive, so a pending request can be cut off
        ' when the application exits.
        thr.IsBackground = True
        thr.Start()
    End Sub

    Public Shared Sub start(page As Page)
        Try
            Dim ga = (New GoogleAnalyticsRequestFactory("UA-XXXXXXXXX-X")).CreateRequest("pageview")
            ga.Parameters.Add(New ContentInformation.DocumentHostName(page.hostname))
            ga.Parameters.Add(New ContentInformation.DocumentPath(page.docpath))
            ga.Parameters.Add(New ContentInformation.DocumentTitle(page.doctitle))
            ' A new Guid on every call reports each pageview as coming from a different client.
            Dim clientId As New User.ClientId(Guid.NewGuid)
            ga.Get(clientId)
        Catch ex As Exception
            Console.WriteLine(ex)
        End Try
    End Sub

End Class
End Namespace
