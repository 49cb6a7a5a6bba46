<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Options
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.CheckBox_Updatecheck = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button_SearchMelnelia = New System.Windows.Forms.Button()
        Me.TextBox_MelneliaDir = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_MelneliaDataDir_Auto = New System.Windows.Forms.CheckBox()
        Me.Button_SearchMelneliaDataDir = New System.Windows.Forms.Button()
        Me.TextBox_MelneliaDataDir = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 228)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 7
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 8
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'CheckBox_Updatecheck
        '
        Me.CheckBox_Updatecheck.AutoSize = True
        Me.CheckBox_Updatecheck.Location = New System.Drawing.Point(9, 19)
        Me.CheckBox_Updatecheck.Name = "CheckBox_Updatecheck"
        Me.CheckBox_Updatecheck.Size = New System.Drawing.Size(205, 17)
        Me.CheckBox_Updatecheck.TabIndex = 3
        Me.CheckBox_Updatecheck.Text = "Bei Programmstart auf Updates prüfen"
        Me.CheckBox_Updatecheck.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(265, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(137, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Jetzt auf Updates prüfen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox_Updatecheck)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 167)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 50)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Update"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button_SearchMelnelia)
        Me.GroupBox3.Controls.Add(Me.TextBox_MelneliaDir)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(408, 60)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Melnelia-Programmverzeichnis"
        '
        'Button_SearchMelnelia
        '
        Me.Button_SearchMelnelia.Location = New System.Drawing.Point(338, 22)
        Me.Button_SearchMelnelia.Name = "Button_SearchMelnelia"
        Me.Button_SearchMelnelia.Size = New System.Drawing.Size(64, 23)
        Me.Button_SearchMelnelia.TabIndex = 6
        Me.Button_SearchMelnelia.Text = "Ändern"
        Me.Button_SearchMelnelia.UseVisualStyleBackColor = True
        '
        'TextBox_MelneliaDir
        '
        Me.TextBox_MelneliaDir.Location = New System.Drawing.Point(6, 24)
        Me.TextBox_MelneliaDir.Name = "TextBox_MelneliaDir"
        Me.TextBox_MelneliaDir.Size = New System.Drawing.Size(326, 20)
        Me.TextBox_MelneliaDir.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox_MelneliaDataDir_Auto)
        Me.GroupBox1.Controls.Add(Me.Button_SearchMelneliaDataDir)
        Me.GroupBox1.Controls.Add(Me.TextBox_MelneliaDataDir)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 78)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 83)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Melnelia-Datenpfad"
        '
        'CheckBox_MelneliaDataDir_Auto
        '
        Me.CheckBox_MelneliaDataDir_Auto.AutoSize = True
        Me.CheckBox_MelneliaDataDir_Auto.Location = New System.Drawing.Point(9, 19)
        Me.CheckBox_MelneliaDataDir_Auto.Name = "CheckBox_MelneliaDataDir_Auto"
        Me.CheckBox_MelneliaDataDir_Auto.Size = New System.Drawing.Size(126, 17)
        Me.CheckBox_MelneliaDataDir_Auto.TabIndex = 7
        Me.CheckBox_MelneliaDataDir_Auto.Text = "Automatisch ermitteln"
        Me.CheckBox_MelneliaDataDir_Auto.UseVisualStyleBackColor = True
        '
        'Button_SearchMelneliaDataDir
        '
        Me.Button_SearchMelneliaDataDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_SearchMelneliaDataDir.Location = New System.Drawing.Point(338, 45)
        Me.Button_SearchMelneliaDataDir.Name = "Button_SearchMelneliaDataDir"
        Me.Button_SearchMelneliaDataDir.Size = New System.Drawing.Size(64, 23)
        Me.Button_SearchMelneliaDataDir.TabIndex = 6
        Me.Button_SearchMelneliaDataDir.Text = "Ändern"
        Me.Button_SearchMelneliaDataDir.UseVisualStyleBackColor = True
        '
        'TextBox_MelneliaDataDir
        '
        Me.TextBox_MelneliaDataDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_MelneliaDataDir.Location = New System.Drawing.Point(6, 47)
        Me.TextBox_MelneliaDataDir.Name = "TextBox_MelneliaDataDir"
        Me.TextBox_MelneliaDataDir.Size = New System.Drawing.Size(326, 20)
        Me.TextBox_MelneliaDataDir.TabIndex = 5
        '
        'Form_Options
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 269)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Options"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents CheckBox_Updatecheck As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Button_SearchMelnelia As Button
    Friend WithEvents TextBox_MelneliaDir As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckBox_MelneliaDataDir_Auto As CheckBox
    Friend WithEvents Button_SearchMelneliaDataDir As Button
    Friend WithEvents TextBox_MelneliaDataDir As TextBox
End Class
