' Stand-in for the licence server (it is not to be had here). It listens on 127.0.0.1 at the port
' given as its argument and answers every licence request that the key is not active: it refuses
' every key.
Imports System.Net

Module Program
    Sub Main(Args As String())
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Args(0) & "/")
        Listener.Start()
        Console.WriteLine("listening on " & Listener.Prefixes(0))
        Console.Out.Flush()
        Do
            Dim Context = Listener.GetContext()
            Using Reader As New IO.StreamReader(Context.Request.InputStream)
                Console.WriteLine(Context.Request.HttpMethod & " " & Reader.ReadToEnd())
                Console.Out.Flush()
            End Using
            Dim Answer = Text.Encoding.UTF8.GetBytes("{""outcome"":""Success"",""status"":""Inactive""}")
            Context.Response.ContentType = "application/json"
            Context.Response.OutputStream.Write(Answer, 0, Answer.Length)
            Context.Response.Close()
        Loop
    End Sub
End Module
