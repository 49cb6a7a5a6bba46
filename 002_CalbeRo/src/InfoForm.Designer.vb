<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoForm
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Label1 = New System.Windows.Forms.Label
    Me.Version_Label = New System.Windows.Forms.Label
    Me.Copyright_Label = New System.Windows.Forms.Label
    Me.Button_OK = New System.Windows.Forms.Button
    Me.Label2 = New System.Windows.Forms.Label
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
    Me.Button1 = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(33, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(154, 31)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "CalbeRo"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Version_Label
    '
    Me.Version_Label.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Version_Label.AutoSize = True
    Me.Version_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Version_Label.Location = New System.Drawing.Point(43, 40)
    Me.Version_Label.Name = "Version_Label"
    Me.Version_Label.Size = New System.Drawing.Size(42, 13)
    Me.Version_Label.TabIndex = 1
    Me.Version_Label.Text = "Version"
    Me.Version_Label.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Copyright_Label
    '
    Me.Copyright_Label.AutoSize = True
    Me.Copyright_Label.Location = New System.Drawing.Point(12, 96)
    Me.Copyright_Label.Name = "Copyright_Label"
    Me.Copyright_Label.Size = New System.Drawing.Size(51, 13)
    Me.Copyright_Label.TabIndex = 2
    Me.Copyright_Label.Text = "Copyright"
    '
    'Button_OK
    '
    Me.Button_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.Button_OK.Location = New System.Drawing.Point(69, 140)
    Me.Button_OK.Name = "Button_OK"
    Me.Button_OK.Size = New System.Drawing.Size(75, 23)
    Me.Button_OK.TabIndex = 3
    Me.Button_OK.Text = "OK"
    Me.Button_OK.UseVisualStyleBackColor = True
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(12, 114)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(62, 13)
    Me.Label2.TabIndex = 4
    Me.Label2.Text = "Homepage:"
    '
    'LinkLabel1
    '
    Me.LinkLabel1.AutoSize = True
    Me.LinkLabel1.Location = New System.Drawing.Point(74, 114)
    Me.LinkLabel1.Name = "LinkLabel1"
    Me.LinkLabel1.Size = New System.Drawing.Size(106, 13)
    Me.LinkLabel1.TabIndex = 5
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Text = "www.vendor.example"
    '
    'Button1
    '
    Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Button1.Location = New System.Drawing.Point(50, 56)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(113, 23)
    Me.Button1.TabIndex = 6
    Me.Button1.Text = "Auf Updates prüfen"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'InfoForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(215, 175)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.LinkLabel1)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Button_OK)
    Me.Controls.Add(Me.Copyright_Label)
    Me.Controls.Add(Me.Version_Label)
    Me.Controls.Add(Me.Label1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "InfoForm"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Info über CalbeRo"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Version_Label As System.Windows.Forms.Label
  Friend WithEvents Copyright_Label As System.Windows.Forms.Label
  Friend WithEvents Button_OK As System.Windows.Forms.Button
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
  Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
