' Stand-in for the local HTTP speech reader that SpeakMode 2 talks to (GET /talk?text=... on port
' 50080): answers /talk with 200 and writes each received text, unescaped, as one line on
' standard output.
Imports System.Net

Module Program
    Sub Main()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:50080/")
        listener.Start()
        Do
            Dim ctx = listener.GetContext()
            If ctx.Request.Url.AbsolutePath = "/talk" Then
                Console.WriteLine(ctx.Request.QueryString("text"))
                ctx.Response.StatusCode = 200
            Else
                ctx.Response.StatusCode = 404
            End If
            ctx.Response.Close()
        Loop
    End Sub
End Module
