' Stand-in for the analytics collect service: listens on 127.0.0.1 on the port it is given, prints
' the form fields of each hit posted to it, and answers 200.
Module Program
    Sub Main(args As String())
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: Collector.exe PORT")
            Environment.Exit(2)
        End If
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Collecting at http://127.0.0.1:" & args(0) & "/collect")
        Do
            Dim context = listener.GetContext()
            Using reader As New IO.StreamReader(context.Request.InputStream)
                Console.WriteLine(context.Request.HttpMethod & " " & context.Request.Url.AbsolutePath & ": " &
                                  Uri.UnescapeDataString(reader.ReadToEnd().Replace("+", " ")))
            End Using
            context.Response.StatusCode = 200
            context.Response.Close()
        Loop
    End Sub
End Module
