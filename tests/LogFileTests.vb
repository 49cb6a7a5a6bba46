Imports System.Globalization
Imports System.Threading
Imports CalbeRo

''' <summary>
''' The month names of Melnelia 2.06 and later come from the culture, so these run as a German user.
''' </summary>
Public Class LogFileTests
    Implements IDisposable

    ''' <summary>
    ''' The field initializer runs before the constructor body switches to de-DE, so this holds the
    ''' culture of the real user, and Dispose restores it.
    ''' </summary>
    Private ReadOnly UserCulture As CultureInfo = Thread.CurrentThread.CurrentCulture

    Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    ''' <summary>
    ''' These are Melnelia 2.5 month files named Y plus year plus month. Y201503.log sits in both
    ''' LogA and LogB, which tests that the name is listed only once. LogD, directly under the data
    ''' folder, belongs to Eigene_Daten.
    ''' </summary>
    Private Shared Sub LayOutOldLogs(Run As TestRun)
        Run.LayOutMelnelia("2.5.0.0")
        Run.Files("Infosol/K1/setup.xml", "Infosol/K1/LogA/Y201503.log", "Infosol/K1/LogB/Y201503.log", "Infosol/K1/LogB/Y201504.log",
                  "Infosol/K1/LogC/Y201412.log", "LogD/Y201612.log")
    End Sub

    ''' <summary>
    ''' Melnelia 2.6 writes one file per day under LogX/&lt;year&gt;. The two March 2015 files have
    ''' to collapse into one month entry.
    ''' </summary>
    Private Shared Sub LayOutNewLogs(Run As TestRun)
        Run.LayOutMelnelia("2.6.0.0")
        Run.Files("Infosol/K1/setup.xml", "Infosol/K1/LogX/2015/D2015-03-01.log", "Infosol/K1/LogX/2015/D2015-03-02.log",
                  "Infosol/K1/LogX/2015/D2015-04-01.log", "Infosol/K1/LogX/2014/D2014-12-01.log", "LogX/2016/D2016-12-05.log")
    End Sub

    <Fact>
    Public Sub LogList_OldLayout_ListsEachFileNameOnce()
        Using Run As New TestRun
            LayOutOldLogs(Run)
            Run.Start()

            Run.Main.ComboBox_Kunde.SelectedItem = "K1"
            ' The four K1 files give three entries, sorted by file name. Each entry has the name,
            ' three spaces and the month in German: Y201412 becomes "Dezember 2014".
            Assert.Equal({"Y201412.log   (Dezember 2014)", "Y201503.log   (März 2015)", "Y201504.log   (April 2015)"}, Run.ListEntries())
            ' The last entry in the list is preselected, and having a selection enables the ZIP
            ' button.
            Assert.Equal(2, Run.Main.ListBox_Auswahl.SelectedIndex)
            Assert.True(Run.Main.Button_Zip.Enabled)

            Run.Main.ComboBox_Kunde.SelectedItem = "Eigene_Daten"
            Assert.Equal({"Y201612.log   (Dezember 2016)"}, Run.ListEntries())
        End Using
    End Sub

    <Fact>
    Public Sub LogList_NewLayout_ListsEachMonthOnce()
        Using Run As New TestRun
            LayOutNewLogs(Run)
            Run.Start()

            Run.Main.ComboBox_Kunde.SelectedItem = "K1"
            ' Month names are sorted as text, so April comes before Dezember before März, and the
            ' last entry, which is selected, is not the newest month.
            Assert.Equal({"April 2015", "Dezember 2014", "März 2015"}, Run.ListEntries())
            Assert.Equal(2, Run.Main.ListBox_Auswahl.SelectedIndex)

            Run.Main.ComboBox_Kunde.SelectedItem = "Eigene_Daten"
            Assert.Equal({"Dezember 2016"}, Run.ListEntries())
        End Using
    End Sub

    <Fact>
    Public Sub Zip_OldLayout_HoldsChosenFilesFromEveryLogFolder()
        Using Run As New TestRun
            LayOutOldLogs(Run)
            Run.Start()
            ' Picking "Y201503.log" takes that file name from every Log folder, so both the LogA
            ' and the LogB copy are expected.
            Run.Choose("K1", "Y201503.log   (März 2015)", "Y201504.log   (April 2015)")

            Run.Main.Button_Zip.PerformClick()

            Assert.Equal({"Die Daten wurden unter dem Namen ""MelneliaLog_K1.zip"" auf dem Desktop abgelegt."}, Run.Dialogs)
            ' ZipEntries sorts ordinally, so the upper-case folder names come before info.txt and
            ' setup.xml. LogC/Y201412.log stays out because it was not chosen.
            Assert.Equal({"LogA/Y201503.log", "LogB/Y201503.log", "LogB/Y201504.log", "info.txt", "setup.xml"},
                         TestRun.ZipEntries(Run.Folder & "/Desktop/MelneliaLog_K1.zip"))
            ' The ZIP is built in the settings folder and must be gone from there once it has been
            ' copied to the desktop.
            Assert.False(File.Exists(Run.Folder & "/config/CalbeRo/MelneliaLog_K1.zip"))
        End Using
    End Sub

    <Fact>
    Public Sub Zip_NewLayout_HoldsEveryFileOfTheChosenMonths()
        Using Run As New TestRun
            LayOutNewLogs(Run)
            Run.Start()
            Run.Choose("K1", "März 2015", "April 2015")
            ' A ZIP left over in the settings folder from an earlier failed delete
            File.WriteAllText(Run.Folder & "/config/CalbeRo/MelneliaLog_K1.zip", "alt")

            ' The leftover file must not stop a new ZIP from being made in its place.
            Run.Main.Button_Zip.PerformClick()

            Assert.Equal({"LogX/2015/D2015-03-01.log", "LogX/2015/D2015-03-02.log", "LogX/2015/D2015-04-01.log", "info.txt", "setup.xml"},
                         TestRun.ZipEntries(Run.Folder & "/Desktop/MelneliaLog_K1.zip"))

            ' Without a desktop folder the copy fails, and the user is told so.
            Directory.Delete(Run.Folder & "/Desktop", True)
            ' This second click makes a ZIP again, but has no desktop folder to copy it to.
            Run.Main.Button_Zip.PerformClick()
            Assert.StartsWith("Es ist ein Fehler aufgetreten!", Run.Dialogs.Last())
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = UserCulture
    End Sub

End Class
