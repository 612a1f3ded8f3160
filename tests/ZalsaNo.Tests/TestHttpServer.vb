Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' A one-file HTTP server on 127.0.0.1 and a free port for the tests: answers every GET with the given
''' body (or the given status) and counts the requests.
''' </summary>
Public NotInheritable Class TestHttpServer
    Implements IDisposable
    Private ReadOnly listener As HttpListener
    Public ReadOnly Port As Integer
    Public Body As Byte() = Text.Encoding.ASCII.GetBytes("hello from the test server")
    Public Status As Integer = 200
    Public Headers As New Dictionary(Of String, String)
    Public Requests As Integer

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener = New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & Port & "/"
        End Get
    End Property

    Private Sub Serve()
        While listener.IsListening
            Try
                Dim c = listener.GetContext()
                Interlocked.Increment(Requests)
                c.Response.StatusCode = Status
                For Each h In Headers
                    c.Response.AddHeader(h.Key, h.Value)
                Next
                c.Response.ContentLength64 = Body.Length
                c.Response.OutputStream.Write(Body, 0, Body.Length)
                c.Response.Close()
            Catch
            End Try
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            listener.Stop()
            listener.Close()
        Catch
        End Try
    End Sub
End Class
