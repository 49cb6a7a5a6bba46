Imports System.IO

''' <summary>
''' Searches every ready drive for melnelia.exe on a worker thread and closes itself when done.
''' MelneliaDir ends up holding the full path of the file, or "" if nothing was found or the search
''' was cancelled.
''' </summary>
Public Class SearchMelnelia

    Dim FileToFind As String
    Dim CancelFindFile As Boolean = False

    Private Delegate Sub Update_TextBox_Delegate(ByVal MyControl As Control, ByVal Text As String)
    Private Sub Update_TextBox(ByVal MyControl As Control, ByVal Text As String)
        MyControl.Text = Text
    End Sub

    Private Delegate Sub CloseMe_Delegate()
    Private Sub CloseMe()
        Me.Close()
    End Sub

    Private Sub SearchMelnelia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CancelFindFile = False
        ' Cleared first, so a cancel that closes the dialog before the worker stores "" leaves no
        ' older value for the caller.
        MelneliaDir = ""
        FileToFind = "melnelia.exe"
        Dim FindFileThread As New Threading.Thread(AddressOf FindFile)
        FindFileThread.Start()
    End Sub

    Private Sub FindFile()
        For Each MyDriveInfo As DriveInfo In DriveInfo.GetDrives
            If MyDriveInfo.IsReady Then
                MelneliaDir = SearchFile(MyDriveInfo.RootDirectory.FullName, FileToFind)
                If MelneliaDir <> "" Then Exit For
                If CancelFindFile = True Then Exit For
            End If
        Next
        Try
            ' If the dialog was already closed by the user, this Invoke fails and the error is
            ' ignored.
            Label1.Invoke(New CloseMe_Delegate(AddressOf CloseMe))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Depth-first: the files of a folder are checked before its subfolders. Folders that cannot be
    ''' listed are skipped.
    ''' </summary>
    Private Function SearchFile(ByVal Directory As String, ByVal FileName As String) As String
        Try
            ' This runs on the worker thread, so the label may only be changed through Invoke on
            ' its owning thread.
            Label1.Invoke(New Update_TextBox_Delegate(AddressOf Update_TextBox), Label1, Directory)
            For Each FundFile As String In IO.Directory.GetFiles(Directory, FileName, IO.SearchOption.TopDirectoryOnly)
                If CancelFindFile = True Then Return ""
                Try
                    Dim MyFileInfo As New FileInfo(FundFile)
                    ' FileName is compared with the lowercased file name, so it must be passed in
                    ' lowercase.
                    If IO.Path.GetFileName(MyFileInfo.FullName).ToLower = FileName Then Return MyFileInfo.FullName
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        Try
            For Each FundDirectory As String In IO.Directory.GetDirectories(Directory, "*", IO.SearchOption.TopDirectoryOnly)
                If CancelFindFile = True Then Return ""
                Dim MyReturn As String = SearchFile(FundDirectory, FileName)
                If MyReturn <> "" Then Return MyReturn
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub SearchMelnelia_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The worker checks this flag between entries and returns "", which FindFile then stores
        ' in MelneliaDir.
        CancelFindFile = True
    End Sub
End Class
