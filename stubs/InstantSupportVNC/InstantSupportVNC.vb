' Stand-in for the VNC server (UltraVNC's server, shipped renamed as InstantSupportVNC.exe), which can't be had here.
' It takes InstantSupport's arguments "-autoreconnect ID:<number> -connect <host>:<port> -run", connects to the
' repeater, announces the ID as a repeater expects and keeps the connection open. It serves no screen.
Module InstantSupportVNC

    Sub Main(args As String())
        ' InstantSupport finds the server by its process name, which Mono takes from the runtime's file:
        ' start again through a copy of the runtime that is named InstantSupportVNC.
        Dim runtime As String = Process.GetCurrentProcess().MainModule.FileName
        If Path.GetFileNameWithoutExtension(runtime) <> "InstantSupportVNC" Then
            Dim copy As String = Path.Combine(Path.GetTempPath(), "InstantSupportVNC")
            If Not File.Exists(copy) Then File.Copy(runtime, copy)
            Dim self As String = """" + Reflection.Assembly.GetEntryAssembly().Location + """ "
            Process.Start(New ProcessStartInfo(copy, self + String.Join(" ", args)) With {.UseShellExecute = False})
            Return
        End If
        Dim id As String = "", target As String = ""
        For i = 0 To args.Length - 2
            If args(i) = "-autoreconnect" AndAlso args(i + 1).StartsWith("ID:") Then id = args(i + 1)
            If args(i) = "-connect" Then target = args(i + 1)
        Next
        Dim reconnect As Boolean = args.Contains("-autoreconnect")
        Dim host As String = target.Split(":"c)(0)
        Dim port As Integer = CInt(target.Split(":"c)(1))
        Do
            Try
                Using client As New TcpClient(host, port)
                    Dim block(249) As Byte
                    Encoding.ASCII.GetBytes(id, 0, id.Length, block, 0)
                    Dim stream As NetworkStream = client.GetStream()
                    stream.Write(block, 0, block.Length)
                    While stream.Read(block, 0, block.Length) > 0
                    End While
                End Using
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is IOException
            End Try
            If Not reconnect Then Exit Do
            Threading.Thread.Sleep(5000)
        Loop
    End Sub

End Module
