Public Class Form_Options

    Dim MelneliaDataDir_Auto As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because OK_Button is only created there.
        AddHandler Me.Load, AddressOf Form_Options_Load
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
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
        ' An empty or missing path falls back to Program Files as the start folder.
        If IO.Directory.Exists(TextBox_MelneliaDir.Text) Then
            OpenFileDialog1.InitialDirectory = TextBox_MelneliaDir.Text
        Else
            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        End If
        OpenFileDialog1.Title = "Melnelia.exe suchen..."
        OpenFileDialog1.Filter = "Melnelia.exe|melnelia.exe"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.ShowDialog()
        ' On cancel FileName stays empty, so File.Exists fails and the text box keeps its value.
        If IO.File.Exists(OpenFileDialog1.FileName) Then
            ' Keeps only the folder part, e.g. "C:\Tools\Melnelia\melnelia.exe" gives
            ' "C:\Tools\Melnelia".
            TextBox_MelneliaDir.Text = OpenFileDialog1.FileName.Substring(0, OpenFileDialog1.FileName.LastIndexOf("\"))
        End If
    End Sub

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
        FolderBrowserDialog1.ShowDialog()
        If IO.Directory.Exists(FolderBrowserDialog1.SelectedPath) Then
            TextBox_MelneliaDataDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub CheckBox_MelneliaDataDir_Auto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_MelneliaDataDir_Auto.CheckedChanged
        ' Checked is read late-bound; sender here is always this check box. While automatic
        ' detection is on, both manual data path controls stay locked.
        If sender.Checked = True Then
            TextBox_MelneliaDataDir.Enabled = False
            Button_SearchMelneliaDataDir.Enabled = False
        Else
            TextBox_MelneliaDataDir.Enabled = True
            Button_SearchMelneliaDataDir.Enabled = True
        End If
    End Sub
End Class
