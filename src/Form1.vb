Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography

Public Class Form1

#Region "Laden"
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sitzung() 'Sitzung wird erstellt
    End Sub

    Private Sub Sitzung()
        'Form2 wird aufgerufen
        Form2.Show()
        'Prüft ob andere UltraVNC Instanzen laufen
        Dim message As String = "Ein anderer VNC-Server Läuft bereits und muss gestoppt werden. Soll versucht werden deisen Server zu stoppen?"
        Dim title As String = "InstantSupport"
        Dim myProcesses() As Process = Process.GetProcessesByName("InstantSupportVNC")
        For Each p As Process In myProcesses
            Dim result = MessageBox.Show(message, title, MessageBoxButtons.YesNo)
            Select Case result
                Case DialogResult.Yes
                    ' Each Yes kills whichever process of that name is listed first at that
                    ' moment, so one prompt appears per running instance.
                    Dim instance() = Process.GetProcessesByName("InstantSupportVNC")
                    instance(0).Kill()
                Case DialogResult.No
            End Select
        Next
        Dim winVncProcesses() As Process = Process.GetProcessesByName("WinVNC")
        For Each p As Process In winVncProcesses
            Dim result = MessageBox.Show(message, title, MessageBoxButtons.YesNo)
            Select Case result
                Case DialogResult.Yes
                    Dim instance() = Process.GetProcessesByName("WinVNC")
                    instance(0).Kill()
                Case DialogResult.No
            End Select
        Next
        'Random Nummer wird erstellt
        Dim rng As RandomNumberGenerator = RandomNumberGenerator.Create()
        Dim bytes(3) As Byte
        rng.GetBytes(bytes)
        ' ToUInt32 gives 0 to 4294967295, the Mod brings it to 0 to 799998, so the number is
        ' always six digits from 200000 to 999998. For example, a raw value of 1000000 gives
        ' 1000000 Mod 799999 = 200001, shown as 400001.
        Label1.Text = (200000 + CInt(BitConverter.ToUInt32(bytes, 0) Mod 799999UI))
        'Ob der Server erreichbar ist überprüfen
        IsPortOpen("support.fernwartung.example", 443)
        FileCopy()
    End Sub

    'Überprüft ob der Server erreichbar ist
    Private Function IsPortOpen(Host As String, PortNumber As Integer, Optional Timeout As Integer = 5000) As Boolean
        ' Create Socket
        Dim oSocket As New System.Net.Sockets.Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Dim oResult As System.IAsyncResult
        Dim message As String
        Dim title As String
        title = "InstantSupport"
        message = " InstantSupport wird beendet da keine Verbindung herstellbar ist ! "
        Try
            ' Initiate connection to remote host
            oResult = oSocket.BeginConnect(Host, PortNumber, Nothing, oSocket)
            ' there shouldnt be a timeout on this async opperation ...
            Dim bolret As Boolean = oResult.AsyncWaitHandle.WaitOne(Timeout, True)
            'bolret is equal to true if it is connected, else, if it timeout, its false
            ' on a timeout the socket is closed, so EndConnect ends the attempt at once and throws
            If Not bolret Then oSocket.Close()
            ' last, we need to end the connection attempt
            oSocket.EndConnect(oResult)
            Return bolret
        Catch
            Dim result = MessageBox.Show(message, title, MessageBoxButtons.YesNo)
            Select Case result
                Case DialogResult.Yes
                    Application.Exit()
                    End
                Case DialogResult.No
            End Select
            Return False
        Finally
            oSocket.Close()
        End Try
    End Function

    'InstantSupportVNC.exe und ultravnc.ini werden ins User Verzeichnis kopiert und als administrator gestartet
    Private Function FileCopy()
        'Verzeichnis erstellen
        Dim directoryPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\InstantSupport_2"
        If Not Directory.Exists(directoryPath) Then
            Directory.CreateDirectory(directoryPath)
        End If
        'Dateien kopieren wenn nicht bereits existieren
        Dim VNCPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\InstantSupport_2\InstantSupportVNC.exe"
        ' Files are written when missing, the server and its plug-in also when they differ from the
        ' program's own, so that no other file is started. Ente deletes the folder, so the next start
        ' writes fresh copies.
        If Not System.IO.File.Exists(VNCPath) OrElse Not IO.File.ReadAllBytes(VNCPath).SequenceEqual(My.Resources.Resource1.InstantSupportVNC) Then
            IO.File.WriteAllBytes(VNCPath, My.Resources.Resource1.InstantSupportVNC)
        End If
        Dim SecurePlugin As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\InstantSupport_2\SecureVNCPlugin.dsm"
        If Not System.IO.File.Exists(SecurePlugin) OrElse Not IO.File.ReadAllBytes(SecurePlugin).SequenceEqual(My.Resources.Resource1.SecureVNCPlugin) Then
            IO.File.WriteAllBytes(SecurePlugin, My.Resources.Resource1.SecureVNCPlugin)
        End If
        Dim Setting As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\InstantSupport_2\ultravnc.ini"
        If Not System.IO.File.Exists(Setting) Then
            IO.File.WriteAllText(Setting, My.Resources.Resource1.ultravnc)
        End If
        'Form2 ausblenden
        Form2.Hide()
        'UltraVNC Senden
        Dim Parameters As String = " -autoreconnect ID:" + Label1.Text + " -connect support.fernwartung.example:443 -run"
        Dim startInfo As New ProcessStartInfo With
            {
                .FileName = VNCPath,
                .Arguments = Parameters,
                .Verb = "runas"
            }
        Process.Start(startInfo)
        Return "ok"

    End Function

    'Formular Close überprüfen
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user asks for confirmation. The Application.Exit in Ente closes with
        ' a different reason, so the question is not asked twice.
        If e.CloseReason = CloseReason.UserClosing Then
            Dim Result As Integer = MsgBox("Fernwartung beenden?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "InstantSupport")
            If Result = vbNo Then
                e.Cancel = True
            Else
                Ente()
            End If
        End If
    End Sub
#End Region

#Region "Quatsch"
    Sub WaitOnGUI(ByVal ms As Integer)
        Dim startTime As DateTime = DateTime.Now.AddMilliseconds(ms)
        While DateTime.Compare(startTime, DateTime.Now) > 0
            Application.DoEvents()
        End While
    End Sub
#End Region

#Region "Schließen"
    'InstantSupportVNC wird geschlossen und temeporäre Dateien gelöscht
    Public Function Ente()
        Dim instance() = Process.GetProcessesByName("InstantSupportVNC")
        If instance.Length > 0 Then
            instance(0).Kill()
        End If
        ' Kill does not wait for the process to end. The pause, which keeps the window responsive,
        ' gives the process time to release its files before the folder is deleted.
        WaitOnGUI(2000)
        Dim Verzeichniss As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\InstantSupport_2"
        ' This deletes the folder recursively and throws if a file is still locked.
        IO.Directory.Delete(Verzeichniss, True)
        Application.Exit()
        Return "ok"
    End Function
#End Region

End Class
