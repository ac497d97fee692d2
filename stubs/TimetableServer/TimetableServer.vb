' Stand-in for the timetable server www.sytenix.example, which these machines cannot reach.
' TimetableServer PORT FOLDER answers GET /TimeKeeper/data/NAME with the file NAME from FOLDER,
' and 404 where there is none. The program reaches it through http_proxy=http://127.0.0.1:PORT.
Public Module TimetableServer

    Sub Main(ByVal args() As String)
        Serve(CInt(args(0)), args(1))
    End Sub

    Public Sub Serve(ByVal port As Integer, ByVal folder As String)
        Dim listener As New System.Net.HttpListener()
        ' A proxy-form request keeps the program's own host name, so every host is answered.
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Do
            Dim context As System.Net.HttpListenerContext = listener.GetContext()
            Dim path As String = context.Request.Url.AbsolutePath
            Dim fileName As String = System.IO.Path.Combine(folder, System.IO.Path.GetFileName(path))
            If path.StartsWith("/TimeKeeper/data/") AndAlso System.IO.File.Exists(fileName) Then
                Dim data As Byte() = System.IO.File.ReadAllBytes(fileName)
                context.Response.ContentLength64 = data.Length
                context.Response.OutputStream.Write(data, 0, data.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub

End Module
