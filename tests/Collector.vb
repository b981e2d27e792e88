''' <summary>
''' A listener on 127.0.0.1 that keeps the form fields of each hit posted to it and answers 200.
''' </summary>
Public Class Collector
    Implements IDisposable

    Public ReadOnly Hits As New List(Of Dictionary(Of String, String))
    Public ReadOnly Address As String
    Private ReadOnly listener As New HttpListener

    Public Sub New()
        ' Port 0 lets the system pick a free loopback port; the probe stops at once so
        ' HttpListener can bind it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Address = "http://127.0.0.1:" & port & "/collect"
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Received, Nothing)
    End Sub

    Private Sub Received(result As IAsyncResult)
        ' After Dispose closes the listener, a pending callback stops here.
        If Not listener.IsListening Then
            Return
        End If
        Dim context = listener.EndGetContext(result)
        ' The next receive starts before this body is read, so hits may overlap; hence the lock on
        ' Hits.
        listener.BeginGetContext(AddressOf Received, Nothing)
        Using reader As New StreamReader(context.Request.InputStream)
            ' 'ec=A+B&ea=Open' gives {ec: 'A B', ea: 'Open'}; plus signs become spaces before
            ' unescaping.
            Dim fields = reader.ReadToEnd().Split("&"c).Select(Function(pair) pair.Split("="c)).
                ToDictionary(Function(pair) pair(0), Function(pair) Uri.UnescapeDataString(pair(1).Replace("+", " ")))
            SyncLock Hits
                Hits.Add(fields)
            End SyncLock
        End Using
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class
