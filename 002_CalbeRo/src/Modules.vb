' Holds the shared paths, version values and settings document that the rest of the program fills
' and reads, plus helpers for logging, updating and error reporting. Write_DebugLog and
' ErrorHandling write their text files into SettingsPath, so that path must be set before either
' is called. Updatecheck reads the update address from Settings_XML, loads the server's XML,
' compares its version with the running one and can hand over to the downloaded setup.
Imports System.IO

Module Modules
    Friend SimpleXML As New SimpleXML.Functions
    ''' <summary>
    ''' Windows API call that blocks the calling thread for the given number of milliseconds.
    ''' </summary>
    Friend Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    Friend SettingsPath As String
    Friend DesktopPath As String
    Friend MelneliaDataDir As String
    Friend MelneliaDir As String
    Friend KundenDir As String
    Friend Kundenliste As String
    Friend MelneliaVersion As String
    Friend MelneliaVersion_MajorPart As Integer
    Friend MelneliaVersion_MinorPart As Integer
    ''' <summary>
    ''' Updatecheck starts this file as a process once the download dialog returns OK, then ends the
    ''' program.
    ''' </summary>
    Friend TempSetupFile As String
    Friend Melnelia_XML_Path As String
    ''' <summary>
    ''' Updatecheck reads the Settings/UpdateURL element from this document, so it should be loaded
    ''' first.
    ''' </summary>
    Friend Settings_XML As Xml.XmlDocument
    Friend CheckForUpdatesOnStartup As Boolean = False

    ''' <summary>
    ''' Writes a snapshot of the current module values, including the raw Kundenliste text, to
    ''' DebugLog.txt.
    ''' </summary>
    Public Sub Write_DebugLog()
        Try
            Dim DebugLogText As String = Format(Now.Date, "dd.MM.yyyy") & "  " & Now.TimeOfDay.ToString & vbNewLine & "---------------------------------------------------" & vbNewLine & vbNewLine &
            "OS: " & My.Computer.Info.OSFullName & " (" & My.Computer.Info.OSVersion.ToString & ")" & vbNewLine & vbNewLine &
            "CalbeRo Version: " & My.Application.Info.Version.ToString & vbNewLine &
            "CalbeRo Dir: " & My.Application.Info.DirectoryPath & vbNewLine & vbNewLine &
            "Melnelia Version: " & Modules.MelneliaVersion & vbNewLine &
            "Melnelia Dir: " & MelneliaDir & vbNewLine &
            "Melnelia DataDir: " & MelneliaDataDir & vbNewLine &
            "Melnelia.xml: " & Melnelia_XML_Path & vbNewLine & vbNewLine &
            "Kunden: " & vbNewLine &
            "------- " & vbNewLine &
            Kundenliste

            ' The append flag is False, so each call replaces the previous debug log instead of
            ' adding to it.
            Dim myStreamWriter As New StreamWriter(Modules.SettingsPath & "\DebugLog.txt", False, System.Text.Encoding.UTF8)
            myStreamWriter.Write(DebugLogText)
            myStreamWriter.Close()
            myStreamWriter = Nothing

        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.OkOnly, Form1.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Sucht auf dem Update-Server nach einer neuen CalbeRo-Version und installiert sie auf Wunsch.
    ''' Beim Programmstart (Silent) wird nur eine neue Version gemeldet.
    ''' </summary>
    Public Sub Updatecheck(Silent As Boolean)
        Dim UpdateURL As String = SimpleXML.ReadElementValue(Settings_XML, "Settings/UpdateURL")
        ' An empty or missing setting falls back to the built-in default server.
        If UpdateURL = "" Then UpdateURL = "http://download.vendor.example/CalbeRo/Update.xml"

        Dim Update_XML As Xml.XmlDocument = SimpleXML.LoadDocument(UpdateURL)
        ' A Nothing result is treated as an unreachable server; in silent mode this is not
        ' reported.
        If Update_XML Is Nothing Then
            If Not Silent Then MsgBox("Der Update-Server konnte nicht erreicht werden. Bitte prüfen Sie Ihre Internetverbindung.", MsgBoxStyle.Exclamation, Form1.Text)
            Exit Sub
        End If

        Dim NewVersion As Version = Nothing
        If Not Version.TryParse(SimpleXML.ReadElementValue(Update_XML, "CalbeRo/Version"), NewVersion) OrElse NewVersion <= My.Application.Info.Version Then
            If Not Silent Then MsgBox("Sie verwenden bereits die aktuelle Version von CalbeRo.", MsgBoxStyle.Information, Form1.Text)
            Exit Sub
        End If

        ' The Yes/No question appears even in silent mode, because only the failure and up-to-date
        ' messages check Silent.
        If MsgBox("Eine neue Version von CalbeRo (" & NewVersion.ToString & ") ist verfügbar." & vbNewLine & vbNewLine & "Möchten Sie das Update jetzt herunterladen und installieren?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Form1.Text) = MsgBoxResult.Yes Then
            ' Set before ShowDialog so the download dialog knows which setup to fetch.
            Form_UpdateDownload.SetupURL = SimpleXML.ReadElementValue(Update_XML, "CalbeRo/SetupURL")
            If Form_UpdateDownload.ShowDialog() = DialogResult.OK Then
                ' Das Setup ersetzt das laufende Programm, deshalb wird CalbeRo beendet.
                Process.Start(TempSetupFile)
                End
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns without any message when there is neither an exception nor an error text.
    ''' </summary>
    Public Sub ErrorHandling(Modul As String, Optional ByRef ErrorObject As Exception = Nothing, Optional ErrorString As String = "")
        Dim ErrMessage As String = ""
        Dim ErrMessageStacksTrace As String = ""

        If ErrorObject IsNot Nothing Then
            ErrMessage = ErrorObject.Message
            ErrMessageStacksTrace = ErrorObject.StackTrace
        Else
            If ErrorString = "" Then
                Exit Sub
            Else
                ErrMessage = ErrorString
            End If
        End If
        ' The message box blocks until it is closed, and only then is the log written.
        MsgBox("Es ist ein Fehler aufgetreten!" & vbNewLine & vbNewLine & ErrMessage & vbNewLine & vbNewLine & "Details: " & vbLf & ErrMessageStacksTrace, MsgBoxStyle.Critical)

        Try
            Dim ErrLogText As String = "---------------------------------------------------" & vbNewLine &
            "OS: " & My.Computer.Info.OSFullName & " (" & My.Computer.Info.OSVersion.ToString & ")" & vbNewLine &
            Format(Now.Date, "dd.MM.yyyy") & "  " & Now.TimeOfDay.ToString & vbNewLine & vbNewLine &
            "Application " & My.Computer.FileSystem.GetFileInfo(Application.ProductName).Name & vbNewLine &
            " " & My.Computer.FileSystem.GetFileInfo(Application.ProductVersion).ToString &
            "Procedure: " & Modul & vbNewLine & vbNewLine &
            "Errormessage:" & vbLf &
            ErrMessage & vbNewLine & vbNewLine &
            "StackTrace: " & vbLf &
             ErrMessageStacksTrace & vbNewLine & vbNewLine

            ' The append flag is True, so ErrorLog.txt grows with every reported error.
            Dim myStreamWriter As New StreamWriter(Modules.SettingsPath & "\ErrorLog.txt", True, System.Text.Encoding.UTF8)
            myStreamWriter.Write(ErrLogText)
            myStreamWriter.Close()
            myStreamWriter = Nothing

        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.OkOnly, Form1.Text)
        End Try
    End Sub

End Module
