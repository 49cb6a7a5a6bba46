' Lets the user pick a customer data folder of an installed program, choose log months or log
' files, and pack them with the customer's setup files into a ZIP that is either sent through MAPI
' mail or copied to the desktop. Form1_Load prepares SettingsPath and Settings_XML; Form1_Shown
' runs an optional update check and then GetMelneliaDir, which locates the executable, reads its
' version and data directory and fills the customer combo box. Choosing a customer runs
' GetLogFiles, which fills ListBox_Auswahl; a selection enables the buttons. The buttons run
' MakeZIP, and then MailZIP or a desktop copy. Listing, zipping and mailing each split on the same
' version test. KundenDir and LogDirectoriesList are set by the listing and read by the ZIP
' methods, and the list box text is parsed back, so listing must come before zipping.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text

Public Class Form1

#Region "Eigenschaften"

    ''' <summary>
    ''' Filled only by GetLogFiles_bis_V2_5 with every immediate subfolder of KundenDir.
    ''' MakeZIP_bis_V2_5 mirrors these folders and searches them for the selected files, so the list
    ''' must belong to the current customer when zipping.
    ''' </summary>
    Private LogDirectoriesList As New List(Of String)
    ''' <summary>
    ''' Distinct first-of-month dates found by GetLogFiles_ab_V2_6, kept in ascending order; the
    ''' list box shows the months in this same order.
    ''' </summary>
    Private LogMonthList As New List(Of DateTime)

    ''' <summary>
    ''' Indexed directly by the MAPISendMail return code in GetLastError, so the text at position n
    ''' must describe code n; the 27 entries cover codes 0 to 26.
    ''' </summary>
    Private ReadOnly MailErrors() As String = {
        "OK [0]",
        "User abort [1]",
        "General MAPI failure [2]",
        "MAPI login failure [3]",
        "Disk full [4]",
        "Insufficient memory [5]",
        "Access denied [6]",
        "-unknown- [7]",
        "Too many sessions [8]",
        "Too many files were specified [9]",
        "Too many recipients were specified [10]",
        "A specified attachment was not found [11]",
        "Attachment open failure [12]",
        "Attachment write failure [13]",
        "Unknown recipient [14]",
        "Bad recipient type [15]",
        "No messages [16]",
        "Invalid message [17]",
        "Text too large [18]",
        "Invalid session [19]",
        "Type not supported [20]",
        "A recipient was specified ambiguously [21]",
        "Message in use [22]",
        "Network failure [23]",
        "Invalid edit fields [24]",
        "Invalid recipients [25]",
        "Not supported [26]"}

    ''' <summary>
    ''' MapiMessage is a class with sequential layout, so the marshaler passes it as a pointer to
    ''' the native structure. MailZIP treats 0 and 1 as no error.
    ''' </summary>
    <DllImport("MAPI32.DLL", EntryPoint:="MAPISendMail")>
    Private Shared Function MAPISendMail(sess As IntPtr, hwnd As IntPtr, message As MapiMessage, flg As Integer, rsv As Integer) As Integer
    End Function

#End Region  ' Eigenschaften


    ''' <summary>
    ''' Form1_Load is attached here rather than with Handles. It sets SettingsPath and Settings_XML,
    ''' which the Shown handler and everything after it read.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        AddHandler Load, AddressOf Form1_Load

    End Sub


#Region "Methoden"

    ''' <summary>
    ''' Ermittelt Melnelia-Programmverzeichnis, -Version und -Datenverzeichnis und liest die Kunden ein
    ''' </summary>
    Private Sub GetMelneliaDir()

        Dim MelneliaFileVersionInfo As FileVersionInfo
        Dim Melnelia_XML As Xml.XmlDocument

        ' Everything from an earlier lookup is reset first, so if the executable is not found, the
        ' combo box and list box stay empty instead of showing the old customers.
        ComboBox_Kunde.Items.Clear()
        ListBox_Auswahl.Items.Clear()
        Kundenliste = ""
        ToolStripStatusLabel1.Text = ""

        ' Ist melnelia.exe nicht im eingestellten Verzeichnis, wird sie auf den Laufwerken gesucht.
        ' SearchMelnelia hinterlässt den vollständigen Pfad der Datei oder "".
        MelneliaDir = SimpleXML.ReadElementValue(Settings_XML, "Settings/MelneliaDir")
        If Not IO.File.Exists(MelneliaDir & "\melnelia.exe") Then
            SearchMelnelia.ShowDialog()
            If MelneliaDir <> "" Then
                ' The search leaves the full path of the executable, but the setting and the
                ' existence checks expect the folder. For example, C:\App\melnelia.exe becomes
                ' C:\App, which is saved so the next start skips the search.
                MelneliaDir = Path.GetDirectoryName(MelneliaDir)
                SimpleXML.SetElementValue(Settings_XML, MelneliaDir, "Settings/MelneliaDir")
                SimpleXML.SaveDocument(Settings_XML, SettingsPath & "\Settings.xml")
            End If
        End If

        ' This check covers both ways in: a valid stored folder, or a folder just found by the
        ' search. If the search left "", the path is "\melnelia.exe", which fails, and the else
        ' branch runs.
        If IO.File.Exists(MelneliaDir & "\melnelia.exe") Then

            ' Die Version bestimmt das Format der LOG-Dateien
            MelneliaFileVersionInfo = FileVersionInfo.GetVersionInfo(MelneliaDir & "\melnelia.exe")
            MelneliaVersion = MelneliaFileVersionInfo.FileVersion
            ' The major and minor parts drive the version split in GetLogFiles, MakeZIP and
            ' MailZIP; the else branch below sets both to 0.
            MelneliaVersion_MajorPart = MelneliaFileVersionInfo.FileMajorPart
            MelneliaVersion_MinorPart = MelneliaFileVersionInfo.FileMinorPart

            ' Datenverzeichnis aus Melnelias eigenen Einstellungen oder aus den Einstellungen von CalbeRo
            Melnelia_XML_Path = MelneliaDir & "\Melnelia.xml"
            ' Only the exact text "False" selects the manually stored data directory; any other
            ' value takes the automatic branch.
            If SimpleXML.ReadElementValue(Settings_XML, "Settings/MelneliaDataDir_Auto") = "False" Then
                MelneliaDataDir = SimpleXML.ReadElementValue(Settings_XML, "Settings/MelneliaDataDir")
            Else
                Melnelia_XML = SimpleXML.LoadDocument(Melnelia_XML_Path)
                MelneliaDataDir = ""
                ' If Melnelia.xml cannot be loaded, MelneliaDataDir stays "", and both listing
                ' methods then skip the customer entirely.
                If Melnelia_XML IsNot Nothing Then MelneliaDataDir = SimpleXML.ReadElementValue(Melnelia_XML, "Melnelia/DataDir")
            End If

            ' Kunden einlesen
            ComboBox_Kunde.Items.Add("Eigene_Daten")
            ' Each subfolder of DataDir\Infosol becomes one customer, listed after "Eigene_Daten".
            ' The listing methods map "Eigene_Daten" to the data directory itself. Kundenliste
            ' collects the same names, one per line.
            If Directory.Exists(MelneliaDataDir & "\Infosol") Then
                For Each KundenDirectory As String In Directory.GetDirectories(MelneliaDataDir & "\Infosol")
                    ComboBox_Kunde.Items.Add(Path.GetFileName(KundenDirectory))
                    Kundenliste &= Path.GetFileName(KundenDirectory) & vbNewLine
                Next
            End If

            ' Form1_Shown sperrt beide während der Updatesuche
            ComboBox_Kunde.Enabled = True
            ListBox_Auswahl.Enabled = True

        Else
            MelneliaVersion = ""
            MelneliaVersion_MajorPart = 0
            MelneliaVersion_MinorPart = 0
            ToolStripStatusLabel1.Text = "Melnelia wurde nicht gefunden."
        End If

        Write_DebugLog()

    End Sub


    ''' <summary>
    ''' Sucht die LOG-Dateien zum gewählten Kunden
    ''' </summary>
    ''' <param name="Kunde">Name des Kunden oder "Eigene_Daten"</param>
    Private Sub GetLogFiles(Kunde As String)

        ' A major part of 0 means the executable was not found, so nothing is listed. The split
        ' works like this: 3.x, and 2.x with a minor part above 5, use the LogX format; 2.6 goes
        ' to the new format, 2.5 and 1.9 to the old one.
        If MelneliaVersion_MajorPart = 0 Then

        ElseIf MelneliaVersion_MajorPart > 2 Then
            ' Melnelia-Versionen ab 2.06
            GetLogFiles_ab_V2_6(Kunde)

        ElseIf MelneliaVersion_MajorPart = 2 Then

            If MelneliaVersion_MinorPart > 5 Then
                ' Melnelia-Versionen 2.06...
                GetLogFiles_ab_V2_6(Kunde)

            Else
                GetLogFiles_bis_V2_5(Kunde)

            End If

        Else
            ' Melnelia-Versionen bis 2.05
            GetLogFiles_bis_V2_5(Kunde)

        End If


    End Sub


    ''' <summary>
    ''' Lists old-format logs, which are Y*.log files in each immediate subfolder of the customer
    ''' folder. Each file name is listed once with its month label. The path is built from
    ''' ComboBox_Kunde.Text; Kunde only chooses between own data and a customer folder.
    ''' </summary>
    Private Sub GetLogFiles_bis_V2_5(Kunde As String)

        Dim LogDirectoriesCurrent As String
        Dim LogFileCurrent As String
        Dim LogFile As String


        Try

            If Not MelneliaDataDir = "" Then

                If Kunde = "Eigene_Daten" Then
                    ' KundenDir is a form field; MakeZIP_bis_V2_5 and MakeZIP_ab_V2_6 read it
                    ' later to find the setup files and logs.
                    KundenDir = MelneliaDataDir
                Else
                    KundenDir = MelneliaDataDir & "\Infosol\" & ComboBox_Kunde.Text
                End If

                ' Suche alle LogDirectories in Kunden-Verzeichnis
                ' und füge in der LogDirectoriesList ein
                LogDirectoriesList.Clear()
                ' A missing customer folder throws here; the outer Catch reports it, and the list
                ' box keeps its old entries.
                Dim dir() As String = Directory.GetDirectories(KundenDir, "*", IO.SearchOption.TopDirectoryOnly)
                For Each subdir As String In dir
                    LogDirectoriesList.Add(subdir)
                Next

                ' Suche alle Log-Dateien in allen LogDirectories und füge in der Listbox ein
                ListBox_Auswahl.Items.Clear()
                For Each LogDirectoriesCurrent In LogDirectoriesList
                    ' An unreadable folder is skipped, and the remaining folders are still listed.
                    ' A name shorter than 7 characters makes GetMonthYear throw, which ends the
                    ' listing of that folder only.
                    Try
                        For Each LogFileCurrent In Directory.GetFiles(LogDirectoriesCurrent, "Y*.log", SearchOption.TopDirectoryOnly)
                            ' Entry format is name, three spaces, then the month in parentheses.
                            ' For example, Y201503.log gives "Y201503.log   (März 2015)".
                            ' MakeZIP_bis_V2_5 cuts the name back out of this text, so both must
                            ' change together.
                            LogFile = IO.Path.GetFileName(LogFileCurrent) & "   (" & GetMonthYear(IO.Path.GetFileName(LogFileCurrent)) & ")"
                            ' The same file name found in several folders is shown once.
                            ' MakeZIP_bis_V2_5 later copies it from every folder that holds it.
                            If Not ListBox_Auswahl.Items.Contains(LogFile) Then ListBox_Auswahl.Items.Add(LogFile)
                        Next
                    Catch ex As Exception
                    End Try
                Next

                ' Selektiere den letzten Eintrag
                If ListBox_Auswahl.Items.Count > 0 Then ListBox_Auswahl.SelectedIndex = ListBox_Auswahl.Items.Count - 1

            End If

        Catch ex As Exception
            ' Errors are reported under the name GetLogFiles for both variants.
            ErrorHandling(NameOf(GetLogFiles), ex, "")
        End Try

    End Sub


    ''' <summary>
    ''' Lists months instead of files: every D*.log below KundenDir\LogX, at any depth, is reduced
    ''' to its month. LogDirectoriesList is cleared here but not refilled, because MakeZIP_ab_V2_6
    ''' does not use it.
    ''' </summary>
    Private Sub GetLogFiles_ab_V2_6(Kunde As String)

        Dim LogFileCurrent As String
        Dim LogMonthCurrent As DateTime

        Try

            ' With no data directory, nothing is touched here; GetMelneliaDir has already emptied
            ' the list box in that case.
            If Not MelneliaDataDir = "" Then

                If Kunde = "Eigene_Daten" Then
                    KundenDir = MelneliaDataDir
                Else
                    KundenDir = MelneliaDataDir & "\Infosol\" & ComboBox_Kunde.Text
                End If

                ' Listen und Listbox leeren
                LogDirectoriesList.Clear()
                LogMonthList.Clear()
                ListBox_Auswahl.Items.Clear()

                ' An exception in either loop, such as a missing LogX folder or a name shorter than
                ' 8 characters, ends the listing silently. If it happens in the first loop, the
                ' list box stays empty.
                Try

                    For Each LogFileCurrent In Directory.GetFiles(KundenDir & "\LogX", "D*.log", SearchOption.AllDirectories)
                        ' The character after the leading "D" starts the "yyyy-mm" part. Parsing
                        ' those 7 characters gives the first day of that month, so all files of
                        ' one month map to the same value.
                        ' Other files starting with "D", whose 7 characters are no date, are skipped.
                        If Not DateTime.TryParse(IO.Path.GetFileName(LogFileCurrent).Substring(1, 7), LogMonthCurrent) Then Continue For   '"****-**"
                        ' Contains compares DateTime values, so D2015-03-01.log and
                        ' D2015-03-17.log both yield 1 March 2015 and add only one entry.
                        If Not LogMonthList.Contains(LogMonthCurrent) Then LogMonthList.Add(LogMonthCurrent)

                        ' Nach DateTime sortieren
                        LogMonthList.Sort()
                    Next

                    ' DateTime in String umwandeln und in Listbox einfügen
                    For Each LogMonthCurrent In LogMonthList
                        ' MonthName uses the current culture, for example "März 2015" on a German
                        ' system. MakeZIP_ab_V2_6 parses this text back with DateTime.Parse, so it
                        ' must stay parseable under the same culture.
                        ListBox_Auswahl.Items.Add(MonthName(LogMonthCurrent.Month, False) & " " & LogMonthCurrent.Year)
                    Next

                Catch ex As Exception

                End Try

                ' Selektiere den letzten Eintrag
                If ListBox_Auswahl.Items.Count > 0 Then ListBox_Auswahl.SelectedIndex = ListBox_Auswahl.Items.Count - 1

            End If

        Catch ex As Exception
            ErrorHandling(NameOf(GetLogFiles), ex, "")
        End Try

    End Sub


    ''' <summary>
    ''' Returns the month name and year of a log file name, such as "März 2015".
    ''' </summary>
    Private Function GetMonthYear(LogFile As String) As String
        ' The month comes from characters 5–6 and the year from characters 1–4. For example,
        ' "Y201503.log" gives month "03" and year "2015", so "März 2015". Month names are fixed
        ' here, independent of culture. An unknown month returns "", leaving an entry that ends in
        ' "   ()".
        Select Case LogFile.Substring(5, 2)
            Case "01"
                Return "Januar " & LogFile.Substring(1, 4)
            Case "02"
                Return "Februar " & LogFile.Substring(1, 4)
            Case "03"
                Return "März " & LogFile.Substring(1, 4)
            Case "04"
                Return "April " & LogFile.Substring(1, 4)
            Case "05"
                Return "Mai " & LogFile.Substring(1, 4)
            Case "06"
                Return "Juni " & LogFile.Substring(1, 4)
            Case "07"
                Return "Juli " & LogFile.Substring(1, 4)
            Case "08"
                Return "August " & LogFile.Substring(1, 4)
            Case "09"
                Return "September " & LogFile.Substring(1, 4)
            Case "10"
                Return "Oktober " & LogFile.Substring(1, 4)
            Case "11"
                Return "November " & LogFile.Substring(1, 4)
            Case "12"
                Return "Dezember " & LogFile.Substring(1, 4)
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Erstellt eine ZIP-Datei aus den Log-Verzeichnissen und kopiert die Setup-Datei dazu
    ''' </summary>
    Private Function MakeZIP() As String

        ' Je nach Melnelia-Version eine ZIP-Datei erstellen
        If MelneliaVersion_MajorPart > 2 Then
            ' Melnelia-Versionen ab 2.06
            Return MakeZIP_ab_V2_6()

        ElseIf MelneliaVersion_MajorPart = 2 Then

            ' Same split as GetLogFiles, except that a major part of 0 falls to the old branch
            ' here. The buttons stay disabled until a list entry is selected, so a listing for the
            ' current customer always precedes this call.
            If MelneliaVersion_MinorPart > 5 Then
                ' Melnelia-Versionen 2.06...
                Return MakeZIP_ab_V2_6()

            Else
                Return MakeZIP_bis_V2_5()

            End If

        Else
            ' Melnelia-Versionen bis 2.05
            Return MakeZIP_bis_V2_5()

        End If

    End Function


    ''' <summary>
    ''' Builds the archive in the temporary folder SettingsPath\LogFiles. It creates one mirror
    ''' folder per log folder, adds the setup files and an info.txt, copies the selected files in,
    ''' drops empty mirrors and zips the result. It returns the ZIP path, or "" after any failure.
    ''' </summary>
    Private Function MakeZIP_bis_V2_5() As String

        Dim ZipFilePath As String = ""

        Dim LogDirectoriesCurrent As String
        Dim ListBoxEntry As String
        Dim UserSelection As String

        ToolStripStatusLabel1.Text = "Erstelle ZIP-Datei (kopieren)..."
        ' The work runs on the UI thread; DoEvents lets the status label repaint before the long
        ' copy starts.
        My.Application.DoEvents()

        Try

            Cursor = Cursors.WaitCursor

            ' ZIP-Datei festlegen und ungültige Zeichen entfernen
            ZipFilePath = SettingsPath & "\MelneliaLog_" & ComboBox_Kunde.Text.Replace("/", "") & ".zip"
            ' Example: customer 'A/B "X"' gives MelneliaLog_AB X.zip in SettingsPath.
            If ZipFilePath.Contains("""") = True Then ZipFilePath = ZipFilePath.Replace("""", "")

            ' Temporäres Kopierverzeichnis anlegen und eventuell vorhandene Dateien löschen.
            If Directory.Exists(SettingsPath & "\LogFiles") Then
                Try
                    ' A folder left by an earlier run is removed. If removal fails, the run goes
                    ' on, and the copies below overwrite files of the same name.
                    Directory.Delete(SettingsPath & "\LogFiles", True)
                Catch ex As Exception
                End Try
            End If

            For Each LogDirectoriesCurrent In LogDirectoriesList
                ' Only the last part of each folder name is mirrored, so the archive holds
                ' folder\file without the customer path. CreateDirectory also creates LogFiles
                ' itself.
                Directory.CreateDirectory(SettingsPath & "\LogFiles\" & IO.Path.GetFileName(LogDirectoriesCurrent))
            Next

            ' Kopiere setup.xml in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\setup.xml") Then
                IO.File.Copy(KundenDir & "\setup.xml", SettingsPath & "\LogFiles\setup.xml", True)
            End If

            ' Kopiere setup.ini in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\setup.ini") Then
                IO.File.Copy(KundenDir & "\setup.ini", SettingsPath & "\LogFiles\setup.ini", True)
            End If

            ' Kopiere graphs.ini in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\graphs.ini") Then
                IO.File.Copy(KundenDir & "\graphs.ini", SettingsPath & "\LogFiles\graphs.ini", True)
            End If

            ' Kopiere names.ini in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\names.ini") Then
                IO.File.Copy(KundenDir & "\names.ini", SettingsPath & "\LogFiles\names.ini", True)
            End If

            ' Erstelle Info-Datei
            Try
                ' The StreamWriter is opened in append mode, but the folder was emptied just
                ' before, so it normally starts a new file. A failure here is ignored, and the
                ' archive is built without info.txt.
                Dim myStreamWriter As StreamWriter = New StreamWriter(SettingsPath & "\LogFiles\info.txt", True, Encoding.UTF8)
                myStreamWriter.Write("Archiv erstellt durch CalbeRo " & My.Application.Info.Version.ToString() & vbNewLine & vbNewLine &
                                     "Melnelia-Version: " & MelneliaVersion)
                myStreamWriter.Close()
                myStreamWriter = Nothing
            Catch ex As Exception
            End Try


            ' Den Dateinamen aus dem Listbox-Eintrag übernehmen (bis vor die Leerzeichen und die öffnende Klammer)
            For Each ListBoxEntry In ListBox_Auswahl.SelectedItems
                ' For "Y201503.log   (März 2015)", IndexOf("(") is 14; minus the three spaces
                ' gives length 11, which yields "Y201503.log".
                UserSelection = ListBoxEntry.Substring(0, ListBoxEntry.IndexOf("(") - 3)

                ' Durchsuche alle Verzeichnisse nach der geforderten Datei
                For Each LogDirectoriesCurrent In LogDirectoriesList
                    ' Each folder holding the chosen name contributes its own copy into its own
                    ' mirror, so equal names from different folders do not overwrite each other.
                    If IO.File.Exists(LogDirectoriesCurrent & "\" & UserSelection) Then
                        ' Kopiere die Log-Datei
                        IO.File.Copy(LogDirectoriesCurrent & "\" & UserSelection, SettingsPath & "\LogFiles\" & IO.Path.GetFileName(LogDirectoriesCurrent) & "\" & UserSelection, True)
                    End If
                Next
            Next

            ' Lösche alle nicht benötigten Directories
            For Each LogDirectoriesCurrent In LogDirectoriesList
                ' Mirrors that received no log file are removed, so only folders with selected
                ' files appear in the archive.
                If My.Computer.FileSystem.GetFiles(SettingsPath & "\LogFiles\" & IO.Path.GetFileName(LogDirectoriesCurrent)).Count = 0 Then Directory.Delete(SettingsPath & "\LogFiles\" & IO.Path.GetFileName(LogDirectoriesCurrent), True)
            Next

            ' kopiertes Verzeichnis als ZIP-Datei zippen
            ToolStripStatusLabel1.Text = "Erstelle ZIP-Datei (komprimieren)..."
            My.Application.DoEvents()
            ' CreateFromDirectory throws if ZipFilePath already exists. Both buttons delete the ZIP
            ' after use; one left from an earlier failed delete is removed here.
            If File.Exists(ZipFilePath) Then File.Delete(ZipFilePath)
            ' This overload zips the contents of LogFiles without the LogFiles folder itself, so
            ' entries start at the mirrored folder names and the setup files.
            ZipFile.CreateFromDirectory(SettingsPath & "\LogFiles", ZipFilePath)

            ' Nie mehr benötigtes kopiertes Verzeichnis löschen
            Try
                ' A failed cleanup is ignored; the next ZIP run deletes the stale folder before it
                ' starts.
                Directory.Delete(SettingsPath & "\LogFiles", True)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Any failure is reported under MakeZIP, and "" is returned. Both buttons check
            ' File.Exists on the result, so "" means nothing is sent or copied.
            ErrorHandling(NameOf(MakeZIP), ex, "")
            ZipFilePath = ""
        End Try

        ' This line sits after the Try block, so the cursor is reset on both success and failure.
        Cursor = Cursors.Default

        Return ZipFilePath

    End Function


    ''' <summary>
    ''' Same frame as MakeZIP_bis_V2_5, but for each selected month it copies every file of that
    ''' month from KundenDir\LogX\&lt;year&gt; into LogFiles\LogX\&lt;year&gt;.
    ''' </summary>
    Private Function MakeZIP_ab_V2_6() As String

        Dim ZipFilePath As String = ""

        Dim LogFileCurrent As String
        Dim ListBoxEntry As String
        Dim Month As String
        Dim Year As String

        ToolStripStatusLabel1.Text = "Erstelle ZIP-Datei (kopieren)..."
        My.Application.DoEvents()

        Try

            Cursor = Cursors.WaitCursor

            ' ZIP-Datei festlegen und ungültige Zeichen entfernen
            ZipFilePath = SettingsPath & "\MelneliaLog_" & ComboBox_Kunde.Text.Replace("/", "") & ".zip"
            If ZipFilePath.Contains("""") = True Then ZipFilePath = ZipFilePath.Replace("""", "")

            ' Temporäres Kopierverzeichnis anlegen und eventuell vorhandene Dateien löschen.
            If Directory.Exists(SettingsPath & "\LogFiles") Then
                Try
                    Directory.Delete(SettingsPath & "\LogFiles", True)
                Catch ex As Exception
                End Try
            End If
            ' Needed here because no mirror folders are created beforehand, and the setup files
            ' and info.txt are written straight into LogFiles.
            Directory.CreateDirectory(SettingsPath & "\LogFiles")

            ' Kopiere setup.xml in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\setup.xml") Then
                IO.File.Copy(KundenDir & "\setup.xml", SettingsPath & "\LogFiles\setup.xml", True)
            End If

            ' Kopiere setup.ini in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\setup.ini") Then
                IO.File.Copy(KundenDir & "\setup.ini", SettingsPath & "\LogFiles\setup.ini", True)
            End If

            ' Kopiere graphs.ini in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\graphs.ini") Then
                IO.File.Copy(KundenDir & "\graphs.ini", SettingsPath & "\LogFiles\graphs.ini", True)
            End If

            ' Kopiere names.ini in das temporäre Verzeichnis
            If IO.File.Exists(KundenDir & "\names.ini") Then
                IO.File.Copy(KundenDir & "\names.ini", SettingsPath & "\LogFiles\names.ini", True)
            End If

            ' Erstelle Info-Datei
            Try
                Dim myStreamWriter As StreamWriter = New StreamWriter(SettingsPath & "\LogFiles\info.txt", True, Encoding.UTF8)
                myStreamWriter.Write("Archiv erstellt durch CalbeRo " & My.Application.Info.Version.ToString() & vbNewLine & vbNewLine &
                                     "Melnelia-Version: " & MelneliaVersion)
                myStreamWriter.Close()
                myStreamWriter = Nothing
            Catch ex As Exception
            End Try

            For Each ListBoxEntry In ListBox_Auswahl.SelectedItems
                ' "März 2015" parses to 1 March 2015, giving Year "2015" and Month "03". If the
                ' text cannot be parsed, the outer Catch ends the run without a ZIP.
                Year = DateTime.Parse(ListBoxEntry).Year.ToString
                Month = DateTime.Parse(ListBoxEntry).Month.ToString("00")

                ' Months of the same year share one year folder, which is created only for the
                ' first of them.
                If Not Directory.Exists(SettingsPath & "\LogFiles\LogX\" & Year) Then Directory.CreateDirectory(SettingsPath & "\LogFiles\LogX\" & Year)

                ' Example pattern: "D2015-03*.log", searched only directly in LogX\2015. A missing
                ' year folder throws, and the outer Catch reports it.
                For Each LogFileCurrent In Directory.GetFiles(KundenDir & "\LogX\" & Year, "D" & Year & "-" & Month & "*.log", SearchOption.TopDirectoryOnly)
                    If IO.File.Exists(LogFileCurrent) Then
                        ' Kopiere die Log-Datei
                        IO.File.Copy(LogFileCurrent, SettingsPath & "\LogFiles\LogX\" & Year & "\" & IO.Path.GetFileName(LogFileCurrent), True)
                    End If
                Next

            Next

            ' kopiertes Verzeichnis als ZIP-Datei zippen
            ToolStripStatusLabel1.Text = "Erstelle ZIP-Datei (komprimieren)..."
            My.Application.DoEvents()
            If File.Exists(ZipFilePath) Then File.Delete(ZipFilePath)
            ZipFile.CreateFromDirectory(SettingsPath & "\LogFiles", ZipFilePath)

            ' Nie mehr benötigtes kopiertes Verzeichnis löschen
            Try
                Directory.Delete(SettingsPath & "\LogFiles", True)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ErrorHandling(NameOf(MakeZIP), ex, "")
            ZipFilePath = ""
        End Try

        Cursor = Cursors.Default

        Return ZipFilePath

    End Function


    ''' <summary>
    ''' Versendet die ZIP-Datei als eMail und löscht diese wieder
    ''' </summary>
    ''' <param name="Attachement">ZIP-Datei mit Pfad</param>
    Private Sub MailZIP(Attachement As String)

        ' Builds a MAPI message with the customer in the subject, attaches the single ZIP, hands
        ' it to MAPISendMail, reports error codes and frees the unmanaged attachment memory.
        Dim Attachments As New List(Of String)
        Dim ErrorCode As Integer
        Dim MailMsg As New MapiMessage

        MailMsg.subject = "Melnelia-Logdaten  -  " & ComboBox_Kunde.Text

        ' For 2.5 and earlier, and also when the version is unknown (0), the body adds a line
        ' asking the recipient to convert the data to the new format; otherwise the texts are
        ' identical.
        If MelneliaVersion_MajorPart > 2 Then
            ' Melnelia-Versionen ab 2.06
            MailMsg.noteText = "Im Anhang erhalten Sie die Melnelia-Logdaten " &
                               """" & ComboBox_Kunde.Text & """" & vbNewLine & vbNewLine &
                               "Beschreibung:" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "+++++ erstellt durch CalbeRo " &
                               My.Application.Info.Version.ToString() & " +++++"

        ElseIf MelneliaVersion_MajorPart = 2 Then

            If MelneliaVersion_MinorPart > 5 Then
                ' Melnelia-Versionen 2.06...
                MailMsg.noteText = "Im Anhang erhalten Sie die Melnelia-Logdaten " &
                               """" & ComboBox_Kunde.Text & """" & vbNewLine & vbNewLine &
                               "Beschreibung:" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "+++++ erstellt durch CalbeRo " &
                               My.Application.Info.Version.ToString() & " +++++"

            Else
                MailMsg.noteText = "Im Anhang erhalten Sie die Melnelia-Logdaten " &
                               """" & ComboBox_Kunde.Text & """" & vbNewLine & vbNewLine &
                               "Beschreibung:" & vbNewLine & vbNewLine & "ACHTUNG: Ab Melnelia Version 2.06 Daten in Melnelia in neues Format konvertieren!" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "+++++ erstellt durch CalbeRo " &
                               My.Application.Info.Version.ToString() & " +++++"

            End If

        Else
            ' Melnelia-Versionen bis 2.05
            MailMsg.noteText = "Im Anhang erhalten Sie die Melnelia-Logdaten " &
                               """" & ComboBox_Kunde.Text & """" & vbNewLine & vbNewLine &
                               "Beschreibung:" & vbNewLine & vbNewLine & "ACHTUNG: Ab Melnelia Version 2.06 Daten in Melnelia in neues Format konvertieren!" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "+++++ erstellt durch CalbeRo " &
                               My.Application.Info.Version.ToString() & " +++++"

        End If

        Attachments.Add(Attachement)
        ' fileCount is written through ByRef, so it always matches the number of descriptors in
        ' the unmanaged block that files points to.
        MailMsg.files = GetAttachments(Attachments, MailMsg.fileCount)

        ' Zero session and zero window handles are passed. The call returns only when MAPISendMail
        ' returns, and the ZIP must still exist until then.
        ErrorCode = MAPISendMail(New IntPtr(0), New IntPtr(0), MailMsg, 11, 0)

        ' Code 0 (OK) and code 1 (user abort) raise no message; any higher code is reported with
        ' its table text.
        If ErrorCode > 1 Then ErrorHandling(NameOf(MailZIP), Nothing, "MAPI-Error: " & GetLastError(ErrorCode))

        ' Frees the unmanaged memory from GetAttachments; this runs even after an error code.
        Cleanup(Attachments, MailMsg)

    End Sub


    ''' <summary>
    ''' Übergibt die Dateien in der Liste dem MailClient
    ''' </summary>
    ''' <param name="Mail_Attachments">Liste welche die Dateien enthält</param>
    ''' <param name="fileCount">Zähler der Dateien in der Liste</param>
    ''' <returns>Pointer to the attached file(s).</returns>
    Private Function GetAttachments(ByRef Mail_Attachments As List(Of String), ByRef fileCount As Integer) As IntPtr

        ' Lays out one MapiFileDesc per path, back to back, in a single HGlobal block, and returns
        ' its start. The caller must free it, which Cleanup does.
        Dim size As Integer
        Dim pointer As IntPtr
        Dim files As IntPtr = IntPtr.Zero
        Dim fileDesc As MapiFileDesc

        fileCount = 0

        ' No attach files
        If Mail_Attachments Is Nothing Then Return IntPtr.Zero

        ' No attach files
        If Mail_Attachments.Count <= 0 Then Return IntPtr.Zero

        ' Determine the size of the MapiFileDesc  structure.
        size = Marshal.SizeOf(GetType(MapiFileDesc))

        ' Allocate memory for the file descriptors structure.
        files = Marshal.AllocHGlobal(Mail_Attachments.Count * size)

        ' Create the file descriptor for each file and 
        ' add it to the structure.
        fileDesc = New MapiFileDesc
        ' One descriptor object is reused for every file, so position and the other fields are the
        ' same in each entry.
        fileDesc.position = -1
        pointer = files

        For Each strAttachm As String In Mail_Attachments
            fileDesc.name = Path.GetFileName(strAttachm)
            fileDesc.path = strAttachm
            ' The block is freshly allocated, so there is no old content to free. The string
            ' fields become unmanaged copies, which DestroyStructure in Cleanup releases.
            Marshal.StructureToPtr(fileDesc, pointer, False)
            ' The pointer moves by one structure size. For two attachments, the second starts at
            ' files + size.
            pointer = New IntPtr(pointer.ToInt64 + size)
        Next

        ' On the early returns, fileCount stays 0 and the pointer is Zero, so Cleanup skips the
        ' file block.
        fileCount = Mail_Attachments.Count

        Return files

    End Function


    ''' <summary>
    ''' Formatiert eine MAPI-Fehlermeldung um
    ''' </summary>
    ''' <param name="Mail_LastError">LastError aus MAPI-Beschreibung</param>
    ''' <returns>Meldungstext</returns>
    Public Function GetLastError(Mail_LastError As Integer) As String

        ' Codes 0 to 26 index the table directly. Above that, a generic text is returned, for
        ' example 30 gives "MAPI error [30]".
        If Mail_LastError > 26 Then
            Return "MAPI error [" & Mail_LastError.ToString() & "]"
        Else
            Return MailErrors(Mail_LastError)
        End If

    End Function


    ''' <summary>
    ''' Räumt auf
    ''' </summary>
    ''' <param name="Mail_Attachments">Liste der Dateien</param>
    Private Sub Cleanup(ByRef Mail_Attachments As List(Of String), ByRef MailMessage As MapiMessage)

        ' Releases unmanaged memory in two steps for each block: first the strings inside each
        ' descriptor, then the block itself. Freeing the block first would lose the string
        ' pointers. In MailZIP, recips stays IntPtr.Zero, so only the file block is freed there.
        Dim size As Integer
        Dim size_file As Integer
        Dim pointer As IntPtr
        Dim counter As Integer

        size = Marshal.SizeOf(GetType(MapiRecipDesc))
        pointer = 0

        If (MailMessage.recips <> IntPtr.Zero) Then
            pointer = MailMessage.recips
            For counter = 0 To MailMessage.recipCount - 1
                Marshal.DestroyStructure(pointer, GetType(MapiRecipDesc))
                pointer += size
            Next
            Marshal.FreeHGlobal(MailMessage.recips)
        End If

        If (MailMessage.files <> IntPtr.Zero) Then
            size_file = Marshal.SizeOf(GetType(MapiFileDesc))
            pointer = MailMessage.files
            ' The loop runs fileCount times, so this count must equal the number of descriptors
            ' written by GetAttachments.
            For counter = 0 To MailMessage.fileCount - 1
                Marshal.DestroyStructure(pointer, GetType(MapiFileDesc))
                pointer += size_file
            Next
            Marshal.FreeHGlobal(MailMessage.files)
        End If

        ' Also clears the caller's list, because it is passed ByRef.
        Mail_Attachments.Clear()

    End Sub


    ''' <summary>
    ''' Mail/ZIP-Buttons freischalten
    ''' </summary>
    Private Sub Enable_Buttons(Enabled As Boolean)

        ' Both buttons always switch together, because each of them needs a selected entry to
        ' build a ZIP.
        Button_Mail.Enabled = Enabled
        Button_Zip.Enabled = Enabled

    End Sub

#End Region  ' Methoden


#Region "Form Events"

    ''' <summary>
    ''' Legt die Programmpfade fest und liest die Einstellungen
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs)

        ' Einstellungsverzeichnis im Anwendungsdaten-Ordner des Benutzers anlegen
        SettingsPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\CalbeRo"
        ' Settings live in a per-user folder under ApplicationData, which is created on the first
        ' start.
        If Not Directory.Exists(SettingsPath) Then Directory.CreateDirectory(SettingsPath)
        DesktopPath = My.Computer.FileSystem.SpecialDirectories.Desktop

        ' Einstellungen laden oder neu anlegen
        Settings_XML = SimpleXML.LoadDocument(SettingsPath & "\Settings.xml")
        ' If Settings.xml is missing or unreadable, an empty document with root "Settings" takes
        ' its place. Later reads then find no values, and the executable search runs.
        If Settings_XML Is Nothing Then Settings_XML = SimpleXML.NewDocument("Settings")
        ' Only the exact text "True" turns on the update check at startup.
        CheckForUpdatesOnStartup = (SimpleXML.ReadElementValue(Settings_XML, "Settings/CheckForUpdatesOnStartup") = "True")

        ToolStripStatusLabel1.Text = ""
        ' Bis ein Monat gewählt ist, bleiben die Buttons gesperrt
        Enable_Buttons(False)

    End Sub

    ''' <summary>
    ''' The update check must finish before GetMelneliaDir. The combo box and list box disabled here
    ''' are enabled again only by GetMelneliaDir when the executable is found; otherwise they stay
    ''' disabled.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If CheckForUpdatesOnStartup Then

            OptionenToolStripMenuItem.Enabled = False
            InfoToolStripMenuItem.Enabled = False
            ComboBox_Kunde.Enabled = False
            ListBox_Auswahl.Enabled = False
            ToolStripStatusLabel1.Text = "Suche nach Updates..."
            ' Repaints the status label before Updatecheck blocks the UI thread.
            My.Application.DoEvents()

            Updatecheck(True)

            OptionenToolStripMenuItem.Enabled = True
            InfoToolStripMenuItem.Enabled = True

        End If

        ' Melnelia Installationsverzeichnis und Datenverzeichnis auslesen
        GetMelneliaDir()

    End Sub

    Private Sub ComboBox_Kunde_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Kunde.SelectedIndexChanged

        ' Buttons are locked while the new customer is listed. If the listing finds entries, it
        ' selects the last one, and the list box handler unlocks the buttons again.
        Enable_Buttons(False)
        GetLogFiles(ComboBox_Kunde.Text)

    End Sub


    Private Sub ListBox_Auswahl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Auswahl.SelectedIndexChanged

        ' SelectedIndex is -1 after the list is cleared or when nothing is selected.
        If ListBox_Auswahl.SelectedIndex < 0 Then
            Enable_Buttons(False)
        Else
            Enable_Buttons(True)
        End If

    End Sub


    Private Sub Button_Mail_Click(sender As Object, e As EventArgs) Handles Button_Mail.Click

        Dim ZipFileName As String

        ' MakeZIP returns "" on failure; File.Exists("") is False, so no mail is created.
        ZipFileName = MakeZIP()
        If IO.File.Exists(ZipFileName) Then
            ToolStripStatusLabel1.Text = "Erstelle eMail..."
            MailZIP(ZipFileName)
            Try
                ' The ZIP is deleted once MAPISendMail has returned. If deletion fails, the next
                ' MakeZIP removes the file before creating a new one.
                File.Delete(ZipFileName)
            Catch ex As Exception
            End Try
        End If
        ToolStripStatusLabel1.Text = ""

    End Sub


    Private Sub Button_Zip_Click(sender As Object, e As EventArgs) Handles Button_Zip.Click

        Dim ZipFileName As String

        ZipFileName = MakeZIP()
        ' The desktop copy keeps the ZIP's file name and overwrites an existing desktop file of
        ' that name. The original is then deleted from SettingsPath.
        If IO.File.Exists(ZipFileName) Then
            ToolStripStatusLabel1.Text = "Verschiebe ZIP-Datei auf Desktop..."
            Try
                ' Kopiere ZIP-Datei auf den Desktop
                File.Copy(ZipFileName, DesktopPath & "\" & ZipFileName.Substring(ZipFileName.LastIndexOf("\") + 1), True)
                ' Lösche ZIP-Datei aus temporärem Verzeichnis
                File.Delete(ZipFileName)
            Catch ex As Exception
                ' Ohne Kopie auf dem Desktop keine Erfolgsmeldung
                ToolStripStatusLabel1.Text = ""
                ErrorHandling(NameOf(Button_Zip_Click), ex, "")
                Exit Sub
            End Try
            ToolStripStatusLabel1.Text = ""
            MsgBox("Die Daten wurden unter dem Namen """ & ZipFileName.Substring(ZipFileName.LastIndexOf("\") + 1) & """ auf dem Desktop abgelegt.", MsgBoxStyle.Information, Text)
        End If
        ToolStripStatusLabel1.Text = ""

    End Sub


    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click

        InfoForm.ShowDialog()

    End Sub

    Private Sub OptionenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionenToolStripMenuItem.Click

        Form_Options.ShowDialog()
        ' Directories are read again only when the options dialog changed the Melnelia directory.
        If Form_Options.MelneliaDirChanged Then
            ' Melnelia Installationsverzeichnis und Datenverzeichnis auslesen
            GetMelneliaDir()
        End If

    End Sub


#End Region  ' Form Events


#Region "MAPI-Strukturen"

    ''' <summary>
    ''' With sequential layout, fields are marshaled in the declared order, so order and types must
    ''' match the native MAPI structure. String fields use the default ANSI marshaling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class MapiMessage
        Public reserved As Integer
        Public subject As String
        Public noteText As String
        Public messageType As String
        Public dateReceived As String
        Public conversationID As String
        Public flags As Integer
        Public originator As IntPtr
        Public recipCount As Integer
        Public recips As IntPtr
        Public fileCount As Integer
        Public files As IntPtr
    End Class

    ''' <summary>
    ''' path holds the full file path; name holds only the file name, as filled by GetAttachments.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class MapiFileDesc
        Public reserved As Integer
        Public flags As Integer
        Public position As Integer
        Public path As String
        Public name As String
        Public type As IntPtr
    End Class

    ''' <summary>
    ''' Used only by Cleanup, for its size and for DestroyStructure on a recipient block.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class MapiRecipDesc
        Public reserved As Integer
        Public recipClass As Integer
        Public name As String
        Public address As String
        Public eIDSize As Integer
        Public entryID As IntPtr
    End Class

#End Region  ' MAPI-Strukturen

End Class
