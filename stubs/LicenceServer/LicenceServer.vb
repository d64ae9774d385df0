' Stand-in for the vendor's licence server, which can't be had here. It listens on this machine, at
' the address of the add-in's setting LicenceServer by default, and refuses every request in the form
' that the add-in reads: no code, trial or registration is ever accepted.
Public Module LicenceServer
    Public Const Address As String = "http://localhost:8642/"

    Sub Main()
        Start().Join()
    End Sub

    ''' <summary>Listens at Address, then answers each request with a refusal on a background thread.</summary>
    Public Function Start() As Threading.Thread
        Dim listener As New HttpListener()
        listener.Prefixes.Add(Address)
        listener.Start()
        Dim server As New Threading.Thread(
            Sub()
                Do
                    Dim context As HttpListenerContext = listener.GetContext()
                    Dim refusal As Byte() = Text.Encoding.UTF8.GetBytes("Unable to authenticate: this licence server refuses " & context.Request.Url.AbsolutePath)
                    context.Response.OutputStream.Write(refusal, 0, refusal.Length)
                    context.Response.Close()
                    Console.WriteLine("Refused " & context.Request.Url.AbsolutePath)
                Loop
            End Sub) With {.IsBackground = True}
        server.Start()
        Return server
    End Function
End Module
