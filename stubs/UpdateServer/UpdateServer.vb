' STAND-IN for the phone maker's firmware update server, which can't be had here.
' Start: mono UpdateServer.exe <port> <folder>. It listens on 127.0.0.1:<port>.
' A request whose query has cdfid=X (any case) gets an XML document with the swVersion and
' cdfVersion that <folder>/answers.txt lists for X (lines "custnr;swVersion;cdfVersion"); an X it
' doesn't list gets 404. Any other request is served as a file from <folder>/files, or 404.
Module UpdateServer
    Sub Main(ByVal args() As String)
        Dim folder As String = Path.GetFullPath(args(1))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("update server stand-in on port " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As Byte() = Nothing
            Dim cdfid As String = context.Request.QueryString("cdfid")
            If cdfid IsNot Nothing Then
                For Each line As String In File.ReadAllLines(Path.Combine(folder, "answers.txt"))
                    Dim fields() As String = line.Split(";"c)
                    If fields.Length = 3 AndAlso fields(0) = cdfid Then
                        body = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?><update><swVersion>" & fields(1) & "</swVersion><cdfVersion>" & fields(2) & "</cdfVersion></update>")
                        context.Response.ContentType = "text/xml"
                    End If
                Next
            Else
                Dim file As String = Path.Combine(folder, "files", context.Request.Url.AbsolutePath.TrimStart("/"c))
                If IO.File.Exists(file) Then body = IO.File.ReadAllBytes(file)
            End If
            If body Is Nothing Then
                context.Response.StatusCode = 404
            Else
                context.Response.OutputStream.Write(body, 0, body.Length)
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
