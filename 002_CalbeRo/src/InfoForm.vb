Public Class InfoForm
  Private Sub InfoForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    Version_Label.Text = "Version " & My.Application.Info.Version.ToString
    Copyright_Label.Text = My.Application.Info.Copyright
  End Sub
  Private Sub Button_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_OK.Click
    Me.Close()
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    System.Diagnostics.Process.Start("http://www.vendor.example")
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    Me.Cursor = Cursors.WaitCursor
    Form1.ToolStripStatusLabel1.Text = "Suche nach Updates..."
    My.Application.DoEvents()
    Updatecheck(False)
    Form1.ToolStripStatusLabel1.Text = ""
    My.Application.DoEvents()
    Me.Cursor = Cursors.Default
  End Sub
End Class
