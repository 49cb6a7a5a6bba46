''' <summary>
''' Dialog for editing the Melnelia program folder, its data folder, automatic data-folder detection
''' and the startup update check. On load it fills the controls from the shared values MelneliaDir,
''' MelneliaDataDir and CheckForUpdatesOnStartup and from the Settings_XML document. OK writes all
''' four settings into Settings_XML, saves it as Settings.xml under SettingsPath, and sets
''' MelneliaDirChanged for the caller to read once the dialog has closed. Cancel closes without
''' writing anything. The Load and OK handlers are attached in the constructor, and the other
''' handlers use Handles.
''' </summary>
Public Class Form_Options

    ''' <summary>
    ''' Auto flag as it was read at load time; OK compares the check box against it to find out
    ''' whether this setting changed.
    ''' </summary>
    Dim MelneliaDataDir_Auto As Boolean = False

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf Form_Options_Load
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
    End Sub

    Private Sub Form_Options_Load(sender As Object, e As EventArgs)
        TextBox_MelneliaDir.Text = MelneliaDir
        TextBox_MelneliaDataDir.Text = MelneliaDataDir
        ' Ein fehlender Eintrag bedeutet automatische Ermittlung.
        MelneliaDataDir_Auto = (SimpleXML.ReadElementValue(Settings_XML, "Settings/MelneliaDataDir_Auto") <> "False")
        CheckBox_MelneliaDataDir_Auto.Checked = MelneliaDataDir_Auto
        CheckBox_Updatecheck.Checked = CheckForUpdatesOnStartup
        ' Reset on every load, so a reused instance that is closed without OK does not report a
        ' change left over from an earlier OK.
        MelneliaDirChanged = False
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs)
        ' Form1 liest die Verzeichnisse nur neu ein, wenn sich eines davon geändert hat.
        MelneliaDirChanged = TextBox_MelneliaDir.Text <> MelneliaDir Or TextBox_MelneliaDataDir.Text <> MelneliaDataDir Or CheckBox_MelneliaDataDir_Auto.Checked <> MelneliaDataDir_Auto
        ' All four values are written even when they are unchanged; the check boxes are stored as
        ' "True" or "False", which the load step compares against "False".
        SimpleXML.SetElementValue(Settings_XML, TextBox_MelneliaDir.Text, "Settings/MelneliaDir")
        SimpleXML.SetElementValue(Settings_XML, TextBox_MelneliaDataDir.Text, "Settings/MelneliaDataDir")
        SimpleXML.SetElementValue(Settings_XML, CheckBox_MelneliaDataDir_Auto.Checked.ToString, "Settings/MelneliaDataDir_Auto")
        SimpleXML.SetElementValue(Settings_XML, CheckBox_Updatecheck.Checked.ToString, "Settings/CheckForUpdatesOnStartup")
        SimpleXML.SaveDocument(Settings_XML, SettingsPath & "\Settings.xml")
        ' Only the update flag is copied back into its shared variable here; the new folder paths
        ' are written only to Settings_XML.
        CheckForUpdatesOnStartup = CheckBox_Updatecheck.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Updatecheck(False)
    End Sub

    Private Sub Button_SearchMelnelia_Click(sender As System.Object, e As System.EventArgs) Handles Button_SearchMelnelia.Click
        Dim OpenFileDialog1 As New OpenFileDialog()
        ' Falls back to Program Files when the box does not hold an existing folder, for example
        ' when it is empty.
        If IO.Directory.Exists(TextBox_MelneliaDir.Text) Then
            OpenFileDialog1.InitialDirectory = TextBox_MelneliaDir.Text
        Else
            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        End If
        OpenFileDialog1.Title = "Melnelia.exe suchen..."
        OpenFileDialog1.Filter = "Melnelia.exe|melnelia.exe"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.ShowDialog()
        ' On cancel FileName stays empty, File.Exists returns False, and the text box keeps its
        ' value.
        If IO.File.Exists(OpenFileDialog1.FileName) Then
            ' Keeps only the folder part, e.g. "C:\Tools\Melnelia\melnelia.exe" gives
            ' "C:\Tools\Melnelia".
            TextBox_MelneliaDir.Text = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Set by OK and cleared on load; the caller reads it after the dialog closes.
    ''' </summary>
    Friend MelneliaDirChanged As Boolean = False
    Private Sub Button_SearchMelneliaDataDir_Click(sender As Object, e As EventArgs) Handles Button_SearchMelneliaDataDir.Click
        Dim FolderBrowserDialog1 As New FolderBrowserDialog()
        If IO.Directory.Exists(TextBox_MelneliaDataDir.Text) Then
            FolderBrowserDialog1.SelectedPath = TextBox_MelneliaDataDir.Text
        Else
            FolderBrowserDialog1.SelectedPath = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        End If
        FolderBrowserDialog1.Description = "Melnelia-Datenpfad suchen..."
        FolderBrowserDialog1.ShowNewFolderButton = False
        ' On cancel SelectedPath still holds the preset start folder, so the text box keeps its value.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK AndAlso IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
            TextBox_MelneliaDataDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub CheckBox_MelneliaDataDir_Auto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_MelneliaDataDir_Auto.CheckedChanged
        ' Auto mode only disables manual editing of the data path; the text is kept, so OK still
        ' saves it.
        If sender.Checked = True Then
            TextBox_MelneliaDataDir.Enabled = False
            Button_SearchMelneliaDataDir.Enabled = False
        Else
            TextBox_MelneliaDataDir.Enabled = True
            Button_SearchMelneliaDataDir.Enabled = True
        End If
    End Sub
End Class
