' Stand-in for the support repeater at support.fernwartung.example:443, which can't be had here.
' It listens on loopback on the port given (443 by default) and prints the ID that each VNC server
' announces in its 250-byte block, and when that connection ends. It pairs no viewers.
Module Repeater

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 443)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Repeater listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim block(249) As Byte, count As Integer
            Try
                While count < block.Length
                    Dim read As Integer = stream.Read(block, count, block.Length - count)
                    ' A connection that ends before a whole block (a reachability check) announces nothing.
                    If read = 0 Then Return
                    count += read
                End While
                Dim id As String = Encoding.ASCII.GetString(block).TrimEnd(ChrW(0))
                Console.WriteLine(id & " connected")
                While stream.Read(block, 0, block.Length) > 0
                End While
                Console.WriteLine(id & " disconnected")
            Catch ex As IOException
            End Try
        End Using
    End Sub

End Module
