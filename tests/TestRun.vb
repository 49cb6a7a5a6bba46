Imports System.Reflection
Imports CalbeRo

''' <summary>
''' One run of CalbeRo as a user starts it, in a folder of its own that holds the settings folder,
''' the desktop, the mail outbox and a Melnelia laid out from the stand-in. Every window that opens
''' beside Form1 is handed to OnDialog (closed with No unless a test says otherwise) and its text is
''' kept in Dialogs.
''' </summary>
Friend Class TestRun
    Implements IDisposable

    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "CalbeRoTest-" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly DataDir As String = Folder & "/Daten"
    Friend ReadOnly Dialogs As New List(Of String)
    Friend OnDialog As Action(Of Form) = Sub(Dialog) Dialog.DialogResult = DialogResult.No
    Friend Main As Form1

    Private ReadOnly XML As New SimpleXML.Functions
    Private ReadOnly Watcher As New Timer With {.Interval = 50}
    Private ReadOnly Answered As New List(Of Form)

    Sub New()
        Directory.CreateDirectory(Folder & "/Desktop")
        Directory.CreateDirectory(DataDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder & "/config")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Folder & "/Desktop")
        Environment.SetEnvironmentVariable("MAPI_OUTBOX", Folder & "/Outbox")
        AddHandler Watcher.Tick, AddressOf Watch
        Watcher.Start()
    End Sub

    Friend ReadOnly Property SettingsFile As String
        Get
            Return Folder & "/config/CalbeRo/Settings.xml"
        End Get
    End Property

    ''' <summary>Lays out the Melnelia stand-in of that version with a Melnelia.xml naming DataDir, and sets it in the settings.</summary>
    Friend Sub LayOutMelnelia(Version As String)
        Directory.CreateDirectory(Folder & "/Melnelia")
        File.Copy(Repository("stubs/melnelia/bin/" & Version & "/melnelia.exe"), Folder & "/Melnelia/melnelia.exe")
        File.WriteAllText(Folder & "/Melnelia/Melnelia.xml", "<Melnelia><DataDir>" & DataDir & "</DataDir></Melnelia>")
        Setting("MelneliaDir", Folder & "/Melnelia")
    End Sub

    ''' <summary>Writes one element of Settings.xml before CalbeRo starts.</summary>
    Friend Sub Setting(Name As String, Value As String)
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        Dim Settings As Xml.XmlDocument = If(XML.LoadDocument(SettingsFile), XML.NewDocument("Settings"))
        XML.SetElementValue(Settings, Value, "Settings/" & Name)
        XML.SaveDocument(Settings, SettingsFile)
    End Sub

    Friend Function ReadSetting(Name As String) As String
        Return XML.ReadElementValue(XML.LoadDocument(SettingsFile), "Settings/" & Name)
    End Function

    ''' <summary>Creates the files, given relative to DataDir, each holding its own name.</summary>
    Friend Sub Files(ParamArray Names() As String)
        For Each Name As String In Names
            Directory.CreateDirectory(Path.GetDirectoryName(DataDir & "/" & Name))
            File.WriteAllText(DataDir & "/" & Name, Name)
        Next
    End Sub

    Friend Sub Start()
        Main = New Form1
        Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Chooses the customer, then exactly the given list entries.</summary>
    Friend Sub Choose(Kunde As String, ParamArray Entries() As String)
        Main.ComboBox_Kunde.SelectedItem = Kunde
        Main.ListBox_Auswahl.ClearSelected()
        For Each Entry As String In Entries
            Main.ListBox_Auswahl.SetSelected(Main.ListBox_Auswahl.Items.IndexOf(Entry), True)
        Next
    End Sub

    Friend Function ListEntries() As String()
        Return Main.ListBox_Auswahl.Items.Cast(Of String).ToArray()
    End Function

    Friend Shared Function ZipEntries(ZipFile As String) As String()
        Using Archive = IO.Compression.ZipFile.OpenRead(ZipFile)
            Return Archive.Entries.Select(Function(Entry) Entry.FullName.Replace("\", "/")).OrderBy(Function(Name) Name, StringComparer.Ordinal).ToArray()
        End Using
    End Function

    ''' <summary>A path in the repository, found upwards from the test assembly.</summary>
    Friend Shared Function Repository(Relative As String) As String
        Dim Dir As String = Path.GetDirectoryName(New Uri(GetType(TestRun).Assembly.CodeBase).LocalPath)
        While Not Directory.Exists(Path.Combine(Dir, "stubs"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd("/"c))
        End While
        Return Path.Combine(Dir, Relative)
    End Function

    Private Sub Watch(sender As Object, e As EventArgs)
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Dialog Is Main OrElse Not Dialog.Visible OrElse Answered.Contains(Dialog) Then Continue For
            Answered.Add(Dialog)
            ' Mono's message box draws its text itself and keeps it in this field.
            Dim Text As FieldInfo = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dialogs.Add(If(Text Is Nothing, Dialog.Text, CStr(Text.GetValue(Dialog))))
            OnDialog(Dialog)
        Next
        Answered.RemoveAll(Function(Dialog) Not Dialog.Visible)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Dispose()
        If Main IsNot Nothing Then Main.Dispose()
        Try
            Directory.Delete(Folder, True)
        Catch ex As Exception
        End Try
    End Sub

End Class
