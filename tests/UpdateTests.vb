Imports System.Net.Sockets
Imports System.Reflection
Imports CalbeRo

''' <summary>
''' Runs against the update server stand-in: python3's static HTTP server on a free loopback port,
''' serving an update file and the stand-in setup.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    Private ReadOnly Served As String = Path.Combine(Path.GetTempPath(), "CalbeRoServer-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Port As Integer = FreePort()
    Private ReadOnly Server As Process
    Private ReadOnly ServerLog As New Text.StringBuilder

    Sub New()
        Directory.CreateDirectory(Served)
        File.Copy(TestRun.Repository("stubs/update-server/CalbeRo-Setup.exe"), Served & "/CalbeRo-Setup.exe")
        Server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & Port & " --bind 127.0.0.1 --directory " & Served) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler Server.ErrorDataReceived, Sub(sender, e)
                                                 SyncLock ServerLog
                                                     ServerLog.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
        Server.BeginOutputReadLine()
        Server.BeginErrorReadLine()
        Dim Waited As Integer = 0
        While Not Listening(Port)
            Assert.True(Waited < 10000, "The update server stand-in did not start.")
            Threading.Thread.Sleep(100) : Waited += 100
        End While
    End Sub

    Private Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
    End Function

    Private Shared Function Listening(Port As Integer) As Boolean
        Try
            Using Client As New TcpClient("127.0.0.1", Port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>Whether the server logged the request; it logs from its own process, so this waits a little.</summary>
    Private Function Requested(Request As String) As Boolean
        For Waited As Integer = 0 To 5000 Step 50
            SyncLock ServerLog
                If ServerLog.ToString().Contains(Request) Then Return True
            End SyncLock
            Threading.Thread.Sleep(50)
        Next
        Return False
    End Function

    Private Function Url(Name As String) As String
        Return "http://127.0.0.1:" & Port & "/" & Name
    End Function

    Private Sub ServeUpdate(Version As String)
        File.WriteAllText(Served & "/Update.xml", "<CalbeRo><Version>" & Version & "</Version><SetupURL>" & Url("CalbeRo-Setup.exe") & "</SetupURL></CalbeRo>")
    End Sub

    ''' <summary>Starts CalbeRo with the update check at start pointed at UpdateURL.</summary>
    Private Shared Sub StartWithUpdatecheck(Run As TestRun, UpdateURL As String)
        Run.LayOutMelnelia("2.6.0.0")
        Run.Setting("CheckForUpdatesOnStartup", "True")
        Run.Setting("UpdateURL", UpdateURL)
        TempSetupFile = ""
        Run.Start()
    End Sub

    <Fact>
    Public Sub Download_SavesTheServedSetupByteForByte()
        Using Run As New TestRun
            Assert.Equal(DialogResult.OK, Download(Run, Url("CalbeRo-Setup.exe")))
            Assert.Equal(File.ReadAllBytes(Served & "/CalbeRo-Setup.exe"), File.ReadAllBytes(TempSetupFile))
        End Using
    End Sub

    ''' <summary>
    ''' A server of the test's own for one download: the header, then Parts times 4 KB, Pause ms apart, then it closes.
    ''' </summary>
    Private Shared Function OwnServer(Header As String, Parts As Integer, Pause As Integer) As String
        Dim Listener As New TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Sender As New Threading.Thread(Sub()
                                               Try
                                                   Using Client As TcpClient = Listener.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                                                       Stream.Read(New Byte(4095) {}, 0, 4096)
                                                       Dim Bytes As Byte() = Text.Encoding.ASCII.GetBytes(Header & vbCrLf & vbCrLf)
                                                       Stream.Write(Bytes, 0, Bytes.Length)
                                                       For Part As Integer = 1 To Parts
                                                           Stream.Write(New Byte(4095) {}, 0, 4096)
                                                           Threading.Thread.Sleep(Pause)
                                                       Next
                                                   End Using
                                               Catch ex As IOException
                                               End Try
                                               Listener.Stop()
                                           End Sub) With {.IsBackground = True}
        Sender.Start()
        Return "http://127.0.0.1:" & CType(Listener.LocalEndpoint, Net.IPEndPoint).Port & "/CalbeRo-Setup.exe"
    End Function

    ''' <summary>Shows the download dialog; a message box beside it is answered with OK.</summary>
    Private Shared Function Download(Run As TestRun, SetupURL As String) As DialogResult
        Dim Dialog As New Form_UpdateDownload With {.SetupURL = SetupURL}
        Run.OnDialog = Sub(Shown)
                           If Shown IsNot Dialog Then Shown.DialogResult = DialogResult.OK
                       End Sub
        SettingsPath = Run.Folder
        Download = Dialog.ShowDialog()
        AnswerTheWorkersLastInvoke()
    End Function

    ''' <summary>
    ''' The dialog's worker ends with a Me.Invoke that may come after the dialog closed; it waits
    ''' until this thread handles messages again, and it keeps the test run from ending.
    ''' </summary>
    Private Shared Sub AnswerTheWorkersLastInvoke()
        Dim Took As Stopwatch = Stopwatch.StartNew()
        While Took.ElapsedMilliseconds < 500
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub Download_OfUnknownOrLargeLength_SavesTheWholeSetup()
        Using Run As New TestRun
            Assert.Equal(DialogResult.OK, Download(Run, OwnServer("HTTP/1.0 200 OK", 2, 0)))
            Assert.Equal(8192, New FileInfo(TempSetupFile).Length)
            ' Over 21 MB, where the percentage of an Integer count overflowed
            Assert.Equal(DialogResult.OK, Download(Run, OwnServer("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 22020096", 5376, 0)))
            Assert.Equal(22020096, New FileInfo(TempSetupFile).Length)
        End Using
    End Sub

    <Fact>
    Public Sub Download_ThatFails_IsReportedAndGivesNoSetup()
        Using Run As New TestRun
            ' A file the server does not have, then one that breaks off after 8 of 400 KB
            For Each SetupURL As String In {Url("Fehlt.exe"), OwnServer("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 409600", 2, 0)}
                Assert.Equal(DialogResult.Cancel, Download(Run, SetupURL))
                Assert.StartsWith("Es ist ein Fehler aufgetreten!", Run.Dialogs.Last())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CancelDuringDownload_ClosesTheDialogWithCancel()
        ' 400 KB in 4 KB steps every 0.2 s, so "Abbrechen" comes mid-download.
        Dim Download As New Form_UpdateDownload With {.SetupURL = OwnServer("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 409600", 100, 200)}
        Dim Press As New Timer With {.Interval = 50}
        AddHandler Press.Tick, Sub()
                                   If Download.ProgressBar1.Value = 0 Then Exit Sub
                                   Press.Stop()
                                   Download.Cancel_Button.PerformClick()
                               End Sub
        ' Should the dialog hang, this ends the wait it hangs in, so the test fails instead of hanging.
        Dim Watchdog As New Threading.Timer(Sub() GetType(Form_UpdateDownload).GetField("UpdateDaten_downloaden_Beendet", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Download, True), Nothing, 15000, Threading.Timeout.Infinite)
        Dim Took As Stopwatch = Stopwatch.StartNew()
        Press.Start()

        Assert.Equal(DialogResult.Cancel, Download.ShowDialog())
        Assert.True(Took.ElapsedMilliseconds < 10000, "Abbrechen hung for " & Took.ElapsedMilliseconds & " ms.")
        Watchdog.Dispose()
        AnswerTheWorkersLastInvoke()
    End Sub

    <Fact>
    Public Sub Updatecheck_AtStart_AsksOnlyForANewerVersion()
        ServeUpdate(GetType(Form1).Assembly.GetName().Version.ToString())
        Using Run As New TestRun
            StartWithUpdatecheck(Run, Url("Update.xml"))

            Assert.Empty(Run.Dialogs)
            Assert.Equal("", TempSetupFile)
            Assert.True(Run.Main.ComboBox_Kunde.Enabled)
            Assert.Equal("", Run.Main.ToolStripStatusLabel1.Text)
            Assert.True(Requested("GET /Update.xml"))
        End Using

        ' No server to reach
        Using Run As New TestRun
            StartWithUpdatecheck(Run, "http://127.0.0.1:" & FreePort() & "/Update.xml")

            Assert.Empty(Run.Dialogs)
            Assert.Equal("", TempSetupFile)
        End Using

        ' A newer version is offered; "Nein" downloads nothing.
        ServeUpdate("99.0.0.0")
        Using Run As New TestRun
            StartWithUpdatecheck(Run, Url("Update.xml"))

            Assert.Contains("(99.0.0.0)", Assert.Single(Run.Dialogs))
            Assert.Equal("", TempSetupFile)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
        Directory.Delete(Served, True)
    End Sub

End Class
