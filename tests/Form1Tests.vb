' The jobs that run without a dialog, on a Form1 as the program creates it.
Public Class Form1Tests

    ''' <summary>
    ''' Folder that FileCopy unpacks into and Ente removes; the tests plant files here and delete it
    ''' afterwards.
    ''' </summary>
    Private ReadOnly folder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\InstantSupport_2"

    Private Shared Function Run(form As InstantSupport.Form1, name As String, ParamArray args() As Object) As Object
        ' GetMethod looks the private instance method up by name alone, so an overloaded name
        ' would throw AmbiguousMatchException; the result comes back boxed.
        Return GetType(InstantSupport.Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    ' The server that FileCopy started, once it runs under its own name.
    Private Shared Function Server(number As String) As Process
        ' Polls up to 100 times, 100 ms apart (about ten seconds), because the server appears
        ' under this name only after restarting itself.
        For attempt = 1 To 100
            For Each p In Process.GetProcessesByName("InstantSupportVNC")
                If File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("ID:" + number) Then Return p
            Next
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Fact>
    Sub IsPortOpenFindsAListeningServer()
        ' Port 0 lets the system pick a free port, which LocalEndpoint then reports.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            Assert.True(Run(New InstantSupport.Form1(), "IsPortOpen", "127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, 5000))
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Sub FileCopyUnpacksMissingFilesReplacesAnotherServerAndStartsIt()
        Dim form As New InstantSupport.Form1()
        ' This text becomes the ID that Server looks for in the server's command line.
        form.Label1.Text = "345678"
        Directory.CreateDirectory(folder)
        ' A differing executable must be overwritten with the resource bytes, while the existing
        ' ini must survive untouched.
        File.WriteAllText(folder + "\InstantSupportVNC.exe", "planted")
        File.WriteAllText(folder + "\ultravnc.ini", "kept")
        Try
            Run(form, "FileCopy")
            Assert.Equal(Resource1.InstantSupportVNC, File.ReadAllBytes(folder + "\InstantSupportVNC.exe"))
            Assert.Equal(Resource1.SecureVNCPlugin, File.ReadAllBytes(folder + "\SecureVNCPlugin.dsm"))
            Assert.Equal("kept", File.ReadAllText(folder + "\ultravnc.ini"))
            Assert.NotNull(Server("345678"))
        Finally
            ' Kills every process by that name, not only the one this test started.
            For Each p In Process.GetProcessesByName("InstantSupportVNC")
                p.Kill()
            Next
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Sub EnteStopsTheServerAndDeletesTheFolder()
        Dim form As New InstantSupport.Form1()
        form.Label1.Text = "456789"
        Run(form, "FileCopy")
        Dim started As Process = Server("456789")
        Try
            form.Ente()
            Assert.True(started.WaitForExit(5000))
            Assert.False(Directory.Exists(folder))
        Finally
            ' Stops a server still running after a failed assertion.
            If Not started.HasExited Then started.Kill()
        End Try
    End Sub

End Class
