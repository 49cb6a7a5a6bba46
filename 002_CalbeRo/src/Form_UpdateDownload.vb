Imports System.Threading.Thread
Imports System.Net
Imports System.IO
Public Class Form_UpdateDownload

  ''' <summary>
  ''' These delegates wrap form and control access so that the download thread can run it on the UI
  ''' thread through Me.Invoke. The WebBrowser1 wrappers follow the same pattern for navigation,
  ''' page text, ready state and cookie.
  ''' </summary>
  Delegate Sub FormControl_SetText_Delegate(ByRef FormControl As Control, ByVal Text As String)
  Delegate Sub Progressbar_SetValue_Delegate(ByRef Progressbar As ProgressBar, ByVal Value As Integer)
  Delegate Sub Form_Close_Delegate()
  Delegate Sub WebBrowserNavigate_Delegate(ByVal URL As String)
  Delegate Function WebBrowser_GetText_Delegate() As String
  Delegate Function WebBrowser_GetReadyState_Delegate() As System.Windows.Forms.WebBrowserReadyState
  Delegate Function WebBrowser_GetCookie_Delegate() As String

  Friend SetupURL As String
  ''' <summary>
  ''' Each cookie in this collection is copied into the request's new CookieContainer, so the
  ''' download request sends it.
  ''' </summary>
  Dim Cookies As New CookieCollection

  ''' <summary>
  ''' The cancel button, FormClosing or a download error sets this flag. The loop checks it before
  ''' each read and jumps to Download_Ende when it is set.
  ''' </summary>
  Private Cancel_UpdateDownload As Boolean
  ''' <summary>
  ''' This flag is True whenever no download thread is working. The cancel and closing handlers wait
  ''' for it, so the file and response are closed before the form goes away.
  ''' </summary>
  Private UpdateDaten_downloaden_Beendet As Boolean = True

  Private Sub Form_Close()
    Me.Close()
  End Sub

  Private Function WebBrowser_GetText() As String
    WebBrowser_GetText = WebBrowser1.Document.Body.InnerHtml
  End Function

  Private Function WebBrowser_GetReadyState() As System.Windows.Forms.WebBrowserReadyState
    WebBrowser_GetReadyState = WebBrowser1.ReadyState
  End Function

  Private Function WebBrowser_GetCookie() As String
    WebBrowser_GetCookie = WebBrowser1.Document.Cookie
  End Function

  Private Sub WebBrowserNavigate(ByVal URL As String)
    WebBrowser1.Navigate(URL)
  End Sub

  Public Sub FormControl_SetText(ByRef FormControl As Control, ByVal Text As String)
    FormControl.Text = Text
  End Sub

  Public Sub Progressbar_SetValue(ByRef Progressbar As ProgressBar, ByVal Value As Integer)
    Progressbar.Value = Value
  End Sub

  ''' <summary>
  ''' The loop pumps messages every 100 ms until the thread reaches Download_Ende. DoEvents lets the
  ''' thread's pending Invoke calls run here; without it, this handler and the thread would wait on
  ''' each other.
  ''' </summary>
  Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Cancel_UpdateDownload = True
    Me.Cursor = Cursors.WaitCursor
    While UpdateDaten_downloaden_Beendet = False
      Sleep(100)
      My.Application.DoEvents()
    End While
    Me.Cursor = Cursors.Default
    Me.Close()
  End Sub

  ''' <summary>
  ''' This runs on the thread that Load starts. It streams SetupURL into a setup file and reports
  ''' progress through Invoke. At the end it closes the form with OK, unless the download was
  ''' cancelled or failed.
  ''' </summary>
  Private Sub Update_downloaden()
    UpdateDaten_downloaden_Beendet = False
    Me.Invoke(New FormControl_SetText_Delegate(AddressOf FormControl_SetText), New Object() {Label_Info, "Download der neuen Version..."})

        Dim response As HttpWebResponse = Nothing
        Dim BytesRead As Integer
        Dim data(4095) As Byte
        Dim BytesGelesen As Long = 0
        Dim ProzentFertig As Short = 0
    Dim s As FileStream = Nothing

    If Cancel_UpdateDownload = False Then

    ' A failed request or read is reported, and the dialog then closes without a setup to start.
    Try
    Dim request As HttpWebRequest = WebRequest.Create(New Uri(SetupURL))
    request.AllowAutoRedirect = True
    request.CookieContainer = New CookieContainer
    For Each Cookie As Cookie In Cookies
      request.CookieContainer.Add(Cookie)
    Next
    response = request.GetResponse()

    ' ContentLength is -1 when the server sends no length, which turns off the percent calculation
    ' and the truncation check below.
    Dim FileLen As Long = response.ContentLength

    BytesGelesen = 0
    ProzentFertig = 0

    ' If the temp folder can't be written, the internet cache folder is tried next. If both fail,
    ' the user is told and the application ends.
    Try
      TempSetupFile = Path.GetTempPath & "\CalbeRo-Setup.exe"
      s = New FileStream(TempSetupFile, FileMode.Create)
    Catch ex As Exception
      Try
        TempSetupFile = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\CalbeRo-Setup.exe"
        s = New FileStream(TempSetupFile, FileMode.Create)
      Catch ex2 As Exception
        MsgBox("Das Update konnte aufgrund der Sicherheitseinstellungen auf Ihrem Computer nicht direkt geladen werden. Bitte laden Sie sich die neue Version manuell unter ""http://download.vendor.example"" herunter.", MsgBoxStyle.Critical, "Fehler beim Download...")
        End
      End Try
    End Try


    Do
      If Cancel_UpdateDownload = True Then GoTo Download_Ende
      ' Read returns 0 only at the end of the stream. The progress update comes before the zero
      ' check, so the final percentage is shown before the loop exits.
      BytesRead = response.GetResponseStream.Read(data, 0, 4096)

      BytesGelesen = BytesGelesen + BytesRead
      ' Without a Content-Length (-1) the progress stays at 0.
      If FileLen > 0 Then ProzentFertig = BytesGelesen * 100 / FileLen
      Me.Invoke(New Progressbar_SetValue_Delegate(AddressOf Progressbar_SetValue), New Object() {ProgressBar1, ProzentFertig})
      Me.Invoke(New FormControl_SetText_Delegate(AddressOf FormControl_SetText), New Object() {Label_Info, "Download der neuen Version..." & CStr(ProzentFertig) & "%"})
            If BytesRead = 0 Then
                Exit Do
            End If
            s.Write(data, 0, BytesRead)
        Loop
    ' A connection closed before the end gives no error under Mono; the data just ends early.
    If FileLen > 0 AndAlso BytesGelesen < FileLen Then Throw New IOException("Die Verbindung zum Server wurde vor dem Ende des Downloads getrennt.")
    Catch ex As Exception
      ' The message box is shown by the form's own thread.
      Me.Invoke(New Action(Sub() ErrorHandling(NameOf(Update_downloaden), ex, "")))
      Cancel_UpdateDownload = True
    End Try

    End If
' Both the normal end and the cancel jump arrive here, so both close the file and response.
Download_Ende:
    If s IsNot Nothing Then s.Close()
    If response IsNot Nothing Then response.Close()
    ' This is set before the close below, so the wait loop in FormClosing ends at once.
    UpdateDaten_downloaden_Beendet = True
    ' Set only now: Mono raises the closing events in this thread, and FormClosing waits for the download's end.
    If Cancel_UpdateDownload = False Then Me.DialogResult = Windows.Forms.DialogResult.OK
    Try
      ' Any exception from Invoke is ignored here, for instance when the form is already closed.
      Me.Invoke(New Form_Close_Delegate(AddressOf Form_Close))
    Catch ex As Exception

    End Try

  End Sub

    ''' <summary>
    ''' Every close, including the one the thread triggers, sets the cancel flag and waits until the
    ''' thread has released its stream and response.
    ''' </summary>
    Private Sub Form_UpdateDownload_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Cancel_UpdateDownload = True
        Me.Cursor = Cursors.WaitCursor
        While UpdateDaten_downloaden_Beendet = False
            Sleep(100)
            My.Application.DoEvents()
        End While
        Me.Cursor = Cursors.Default
    End Sub

  Private Sub Form_UpdateDownload_Load(sender As Object, e As EventArgs) Handles Me.Load
    Label_Info.Text = "Download der neuen Version..."
    Me.Text = Form1.Text & " - Updates"
    ProgressBar1.Value = 0
    UpdateDaten_downloaden_Beendet = True
    Cancel_UpdateDownload = False
    ' Each load of the form starts one new download thread.
    Dim UpdateDownload_Thread As New System.Threading.Thread(AddressOf Update_downloaden)
    UpdateDownload_Thread.Start()
  End Sub
End Class
