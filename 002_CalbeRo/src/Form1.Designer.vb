<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Mail = New System.Windows.Forms.Button()
        Me.ListBox_Auswahl = New System.Windows.Forms.ListBox()
        Me.GroupBox_Auswahl = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox_Kunde = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Kunde = New System.Windows.Forms.ComboBox()
        Me.Button_Zip = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox_Auswahl.SuspendLayout()
        Me.GroupBox_Kunde.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Mail
        '
        Me.Button_Mail.AutoSize = True
        Me.Button_Mail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Mail.Image = CType(resources.GetObject("Button_Mail.Image"), System.Drawing.Image)
        Me.Button_Mail.Location = New System.Drawing.Point(6, 12)
        Me.Button_Mail.Name = "Button_Mail"
        Me.Button_Mail.Size = New System.Drawing.Size(128, 128)
        Me.Button_Mail.TabIndex = 0
        Me.Button_Mail.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Daten per eMail" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "versenden"
        Me.Button_Mail.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button_Mail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Mail.UseVisualStyleBackColor = True
        '
        'ListBox_Auswahl
        '
        Me.ListBox_Auswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox_Auswahl.FormattingEnabled = True
        Me.ListBox_Auswahl.Location = New System.Drawing.Point(6, 19)
        Me.ListBox_Auswahl.Name = "ListBox_Auswahl"
        Me.ListBox_Auswahl.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.ListBox_Auswahl.Size = New System.Drawing.Size(271, 134)
        Me.ListBox_Auswahl.Sorted = True
        Me.ListBox_Auswahl.TabIndex = 2
        '
        'GroupBox_Auswahl
        '
        Me.GroupBox_Auswahl.Controls.Add(Me.Label2)
        Me.GroupBox_Auswahl.Controls.Add(Me.ListBox_Auswahl)
        Me.GroupBox_Auswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Auswahl.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox_Auswahl.Name = "GroupBox_Auswahl"
        Me.GroupBox_Auswahl.Size = New System.Drawing.Size(575, 160)
        Me.GroupBox_Auswahl.TabIndex = 4
        Me.GroupBox_Auswahl.TabStop = False
        Me.GroupBox_Auswahl.Text = "LOG-Dateien"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(283, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 134)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'GroupBox_Kunde
        '
        Me.GroupBox_Kunde.Controls.Add(Me.Label1)
        Me.GroupBox_Kunde.Controls.Add(Me.ComboBox_Kunde)
        Me.GroupBox_Kunde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Kunde.Location = New System.Drawing.Point(12, 24)
        Me.GroupBox_Kunde.Name = "GroupBox_Kunde"
        Me.GroupBox_Kunde.Size = New System.Drawing.Size(575, 78)
        Me.GroupBox_Kunde.TabIndex = 5
        Me.GroupBox_Kunde.TabStop = False
        Me.GroupBox_Kunde.Text = "Kunde"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(283, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(284, 54)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Wählen Sie hier den Kunden aus, dessen LOG-Dateien verschickt werden sollen. Wenn" &
    " Sie beim Auslesen des Datenloggers in Melnelia keinen Kunden ausgewählt hatten, wä" &
    "hlen Sie ""Eigene_Daten""."
        '
        'ComboBox_Kunde
        '
        Me.ComboBox_Kunde.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Kunde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_Kunde.FormattingEnabled = True
        Me.ComboBox_Kunde.Location = New System.Drawing.Point(6, 19)
        Me.ComboBox_Kunde.Name = "ComboBox_Kunde"
        Me.ComboBox_Kunde.Size = New System.Drawing.Size(271, 21)
        Me.ComboBox_Kunde.TabIndex = 7
        '
        'Button_Zip
        '
        Me.Button_Zip.AutoSize = True
        Me.Button_Zip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Zip.Image = CType(resources.GetObject("Button_Zip.Image"), System.Drawing.Image)
        Me.Button_Zip.Location = New System.Drawing.Point(149, 12)
        Me.Button_Zip.Name = "Button_Zip"
        Me.Button_Zip.Size = New System.Drawing.Size(128, 128)
        Me.Button_Zip.TabIndex = 4
        Me.Button_Zip.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Daten als ZIP-Datei auf" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dem Desktop ablegen"
        Me.Button_Zip.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button_Zip.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Zip.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Button_Zip)
        Me.GroupBox1.Controls.Add(Me.Button_Mail)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 274)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(575, 147)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(283, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(284, 121)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoToolStripMenuItem, Me.OptionenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(600, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.InfoToolStripMenuItem.Text = "Info"
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
        Me.OptionenToolStripMenuItem.Text = "Einstellungen"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 435)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(600, 22)
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 457)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox_Auswahl)
        Me.Controls.Add(Me.GroupBox_Kunde)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CalbeRo"
        Me.GroupBox_Auswahl.ResumeLayout(False)
        Me.GroupBox_Kunde.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Mail As Button
    Friend WithEvents ListBox_Auswahl As ListBox
    Friend WithEvents GroupBox_Auswahl As GroupBox
    Friend WithEvents GroupBox_Kunde As GroupBox
    Friend WithEvents Button_Zip As Button
    Friend WithEvents ComboBox_Kunde As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents OptionenToolStripMenuItem As ToolStripMenuItem
End Class
