Imports CalbeRo

Public Class StartupTests

    <Fact>
    Public Sub Startup_ReadsVersionDataFolderAndCustomers()
        ' The version comes from the FileVersion of the laid-out melnelia.exe, and the data folder
        ' comes from the Melnelia.xml beside it.
        Using Run As New TestRun
            Run.LayOutMelnelia("2.6.0.0")
            Run.Files("Infosol/Kunde_A/setup.xml", "Infosol/Kunde_B/setup.xml")
            Run.Start()

            ' Start leaves the major and minor parts in CalbeRo's program-wide variables, which is
            ' why the tests run one at a time.
            Assert.Equal({2, 6}, {MelneliaVersion_MajorPart, MelneliaVersion_MinorPart})
            Assert.Equal(Run.DataDir, MelneliaDataDir)
            ' The list holds Eigene_Daten plus each folder under Infosol. It is sorted here so
            ' that the test does not depend on the order of the directory listing.
            Assert.Equal({"Eigene_Daten", "Kunde_A", "Kunde_B"}, Run.Main.ComboBox_Kunde.Items.Cast(Of String).OrderBy(Function(Kunde) Kunde))
            Assert.Equal(0, Run.Main.ListBox_Auswahl.Items.Count)
            ' No customer is chosen at start, so the list is empty and neither button is enabled.
            Assert.False(Run.Main.Button_Mail.Enabled OrElse Run.Main.Button_Zip.Enabled)
            ' Each customer that is found is written to the debug log in the settings folder.
            Assert.Contains("Kunde_B", File.ReadAllText(Run.Folder & "/config/CalbeRo/DebugLog.txt"))
            Assert.Empty(Run.Dialogs)
        End Using

        ' A manual data folder is taken from the settings instead of Melnelia.xml.
        Using Run As New TestRun
            Run.LayOutMelnelia("2.5.0.0")
            Run.Files("Andere/Infosol/Kunde_C/setup.xml")
            ' Settings are written as text before Start, so CalbeRo reads them at startup.
            Run.Setting("MelneliaDataDir_Auto", "False")
            Run.Setting("MelneliaDataDir", Run.DataDir & "/Andere")
            Run.Start()

            Assert.Equal({2, 5}, {MelneliaVersion_MajorPart, MelneliaVersion_MinorPart})
            Assert.Equal(Run.DataDir & "/Andere", MelneliaDataDir)
            Assert.Equal({"Eigene_Daten", "Kunde_C"}, Run.Main.ComboBox_Kunde.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOk_SavesSettingsThatTheNextReadUses()
        ' The data folder in Melnelia.xml holds no customers, so Kunde_C can only appear if the
        ' new setting is used.
        Using Run As New TestRun
            Run.LayOutMelnelia("2.6.0.0")
            Run.Files("Andere/Infosol/Kunde_C/setup.xml")
            Run.Start()
            Dim Options As Form_Options = Nothing
            Dim AfterBrowserCancel As String = Nothing
            ' OnDialog is called by the Watch timer once for each visible window other than Form1:
            ' first Form_Options, then the folder browser that the search button opens.
            Run.OnDialog = Sub(Dialog)
                               If TypeOf Dialog IsNot Form_Options Then
                                   ' The folder browser
                                   Dialog.DialogResult = DialogResult.Cancel
                                   Exit Sub
                               End If
                               Options = DirectCast(Dialog, Form_Options)
                               Options.CheckBox_MelneliaDataDir_Auto.Checked = False
                               Options.TextBox_MelneliaDataDir.Text = ""
                               ' BeginInvoke runs the clicks after this handler has returned,
                               ' inside the Options dialog's own message loop, so the Watch tick
                               ' is free to hand the folder browser to OnDialog.
                               Options.BeginInvoke(Sub()
                                                       Options.Button_SearchMelneliaDataDir.PerformClick()
                                                       AfterBrowserCancel = Options.TextBox_MelneliaDataDir.Text
                                                       Options.TextBox_MelneliaDataDir.Text = Run.DataDir & "/Andere"
                                                       Options.CheckBox_Updatecheck.Checked = True
                                                       Options.OK_Button.PerformClick()
                                                   End Sub)
                           End Sub

            ' PerformClick returns only after the modal Options dialog has closed, so every value
            ' checked below is already final.
            Run.Main.OptionenToolStripMenuItem.PerformClick()

            ' Cancel in the folder browser leaves the path as it was, not its start folder.
            Assert.Equal("", AfterBrowserCancel)
            ' The two windows are the Options dialog and the folder browser.
            Assert.Equal(2, Run.Dialogs.Count)
            Assert.True(Options.MelneliaDirChanged)
            Assert.Equal("False", Run.ReadSetting("MelneliaDataDir_Auto"))
            Assert.Equal(Run.DataDir & "/Andere", Run.ReadSetting("MelneliaDataDir"))
            ' MelneliaDir, taken from LayOutMelnelia, is saved along with the changed values.
            Assert.Equal(Run.Folder & "/Melnelia", Run.ReadSetting("MelneliaDir"))
            Assert.Equal("True", Run.ReadSetting("CheckForUpdatesOnStartup"))
            ' The program-wide flag follows the saved setting without a restart.
            Assert.True(CheckForUpdatesOnStartup)
            Assert.Equal(Run.DataDir & "/Andere", MelneliaDataDir)
            ' The customer list is read again from the new data folder.
            Assert.Equal({"Eigene_Daten", "Kunde_C"}, Run.Main.ComboBox_Kunde.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub MelneliaNotFound_LeavesVersionZeroAndNoCustomers()
        Using Run As New TestRun
            ' The folder holds no melnelia.exe, so the search opens and the user cancels it.
            Run.Setting("MelneliaDir", Run.Folder)
            ' Closing the search window counts as the user cancelling it.
            Run.OnDialog = Sub(Dialog) Dialog.Close()
            Run.Start()

            ' The search window is the only window that opens; no error box follows.
            Assert.Equal({"Suche Melnelia.exe..."}, Run.Dialogs)
            Assert.Equal({0, 0}, {MelneliaVersion_MajorPart, MelneliaVersion_MinorPart})
            Assert.Equal(0, Run.Main.ComboBox_Kunde.Items.Count)
            ' The status bar tells the user that Melnelia was not found.
            Assert.Equal("Melnelia wurde nicht gefunden.", Run.Main.ToolStripStatusLabel1.Text)
        End Using
    End Sub

End Class
