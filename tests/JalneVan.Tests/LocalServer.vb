''' <summary>
''' A web server on this machine for the tests that call out over HTTP.
''' </summary>
Public Module LocalServer

    ''' <summary>
    ''' Runs the call with the address of a free local port, where Body answers one request.
    ''' </summary>
    Public Sub ServeOnce(ByVal Body As String, ByVal [Call] As Action(Of String))
        Dim Free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Free.Start()
        Dim Url As String = "http://127.0.0.1:" & CType(Free.LocalEndpoint, Net.IPEndPoint).Port & "/"
        Free.Stop()
        Using Server As New Net.HttpListener
            Server.Prefixes.Add(Url)
            Server.Start()
            Dim Reply = Threading.Tasks.Task.Run(Sub()
                                                     Dim Ctx = Server.GetContext()
                                                     Dim Bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(Body)
                                                     Ctx.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
                                                     Ctx.Response.Close()
                                                 End Sub)
            [Call](Url)
            Assert.True(Reply.Wait(10000))
        End Using
    End Sub

End Module
