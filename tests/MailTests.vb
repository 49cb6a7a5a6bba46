Imports CalbeRo

''' <summary>
''' Runs with the MAPI32.DLL stand-in, which puts each mail into a folder of MAPI_OUTBOX.
''' </summary>
Public Class MailTests

    ''' <summary>
    ''' Two month files exist but only March is chosen, so the ZIP may hold only that one.
    ''' </summary>
    Private Shared Sub LayOutLogs(Run As TestRun)
        Run.LayOutMelnelia("2.5.0.0")
        Run.Files("Infosol/K1/LogA/Y201503.log", "Infosol/K1/LogA/Y201504.log")
        Run.Start()
        Run.Choose("K1", "Y201503.log   (März 2015)")
    End Sub

    <Fact>
    Public Sub Mail_PutsTheZipWithTheChosenLogsIntoTheOutbox()
        Using Run As New TestRun
            ' The outbox must exist before the click, because without it the mail cannot be
            ' written.
            Directory.CreateDirectory(Run.Folder & "/Outbox")
            LayOutLogs(Run)

            Run.Main.Button_Mail.PerformClick()

            ' A successful mail opens no message box at all.
            Assert.Empty(Run.Dialogs)
            Dim Mail As String = Assert.Single(Directory.GetDirectories(Run.Folder & "/Outbox"))
            Dim Text As String = File.ReadAllText(Mail & "/mail.txt")
            Assert.StartsWith("Subject: Melnelia-Logdaten  -  K1" & vbLf & "Attachment: MelneliaLog_K1.zip" & vbLf, Text)
            Assert.Contains("Im Anhang erhalten Sie die Melnelia-Logdaten ""K1""", Text)
            Assert.Contains("ACHTUNG: Ab Melnelia Version 2.06 Daten in Melnelia in neues Format konvertieren!", Text)
            ' There is no setup.xml here, since LayOutLogs creates none, so the ZIP holds just the
            ' chosen log and info.txt.
            Assert.Equal({"LogA/Y201503.log", "info.txt"}, TestRun.ZipEntries(Mail & "/MelneliaLog_K1.zip"))
            ' After mailing, the ZIP is removed from the settings folder, just as after zipping.
            Assert.False(File.Exists(Run.Folder & "/config/CalbeRo/MelneliaLog_K1.zip"))
        End Using
    End Sub

    <Fact>
    Public Sub Mail_ReportsAMapiErrorThroughErrorHandling()
        Using Run As New TestRun
            ' No outbox folder: the stand-in cannot write the mail and answers 2.
            LayOutLogs(Run)

            Run.Main.Button_Mail.PerformClick()

            Dim Message As String = Assert.Single(Run.Dialogs)
            ' The MAPI return code 2 shows up in brackets after its text.
            Assert.Contains("MAPI-Error: General MAPI failure [2]", Message)
            ' The error handling also appends the failing procedure to ErrorLog.txt in the
            ' settings folder.
            Assert.Contains("Procedure: MailZIP", File.ReadAllText(Run.Folder & "/config/CalbeRo/ErrorLog.txt"))
        End Using
    End Sub

End Class
