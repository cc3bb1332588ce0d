' Local stand-in for the maker's update server, for tests only.
' Answers the GET requests of the version dialog (FormDialogVersion) from files in a folder:
'   /cgi-bin/update.cgi and /cgi-bin/updatetest.cgi with
'   kind=updatelst                  -> FOLDER/update.lst, bytes as stored (404 when absent)
'   kind=updateexe&filename=NAME    -> FOLDER/NAME, bytes as stored (404 when absent or no name, 403 for names leaving the folder)
'   kind=updatelog                  -> 200, empty body
'   anything else                   -> 404
' Usage: UpdateServer.exe PORT FOLDER   (listens on http://127.0.0.1:PORT/ until killed)
Imports System.IO
Imports System.Net

Module Program

    Private _folder As String

    Function Main(args As String()) As Integer
        Dim port As Integer
        If args.Length <> 2 OrElse Not Integer.TryParse(args(0), port) OrElse port < 1 OrElse port > 65535 Then
            Console.Error.WriteLine("usage: UpdateServer.exe PORT FOLDER")
            Return 2
        End If
        _folder = Path.GetFullPath(args(1))
        If Not Directory.Exists(_folder) Then
            Console.Error.WriteLine("no such folder: " & _folder)
            Return 2
        End If

        Dim prefix = "http://127.0.0.1:" & port & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        Try
            listener.Start()
        Catch ex As Exception
            Console.Error.WriteLine("cannot listen on " & prefix & ": " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("listening on " & prefix)
        Console.Out.Flush()

        Do
            Dim ctx = listener.GetContext()
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.Error.WriteLine("error: " & ex.Message)
                Try
                    ctx.Response.StatusCode = 500
                    ctx.Response.Close()
                Catch
                End Try
            End Try
        Loop
    End Function

    Private Sub Handle(ctx As HttpListenerContext)
        Dim req = ctx.Request
        Dim status = 404
        Dim body As Byte() = New Byte() {}
        Dim type = "text/plain"
        Dim urlPath = req.Url.AbsolutePath

        If req.HttpMethod = "GET" AndAlso (urlPath = "/cgi-bin/update.cgi" OrElse urlPath = "/cgi-bin/updatetest.cgi") Then
            Select Case req.QueryString("kind")
                Case "updatelst"
                    Dim file = Path.Combine(_folder, "update.lst")
                    If System.IO.File.Exists(file) Then
                        status = 200
                        body = System.IO.File.ReadAllBytes(file)
                        type = "text/plain; charset=shift_jis"
                    End If
                Case "updateexe"
                    Dim name = req.QueryString("filename")
                    If String.IsNullOrEmpty(name) Then
                        status = 404
                    ElseIf Not IsPlainName(name) Then
                        status = 403
                    ElseIf System.IO.File.Exists(Path.Combine(_folder, name)) Then
                        status = 200
                        body = System.IO.File.ReadAllBytes(Path.Combine(_folder, name))
                        type = "application/octet-stream"
                    End If
                Case "updatelog"
                    status = 200
            End Select
        End If

        Dim res = ctx.Response
        res.StatusCode = status
        res.ContentType = type
        res.ContentLength64 = body.Length
        res.OutputStream.Write(body, 0, body.Length)
        res.Close()
        Console.WriteLine(req.HttpMethod & " " & req.RawUrl & " -> " & status & " (" & body.Length & " bytes)")
    End Sub

    ' A bare file name directly in the folder: no separators, no "." or "..", nothing rooted.
    Private Function IsPlainName(name As String) As Boolean
        If name = "." OrElse name = ".." Then Return False
        If name.IndexOfAny(New Char() {"/"c, "\"c, ":"c}) >= 0 Then Return False
        If name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        Dim full = Path.GetFullPath(Path.Combine(_folder, name))
        Return String.Equals(Path.GetDirectoryName(full), _folder.TrimEnd(Path.DirectorySeparatorChar), StringComparison.Ordinal)
    End Function

End Module
