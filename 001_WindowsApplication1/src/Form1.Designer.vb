<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TextBoxServerVerz = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonDownload = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxUsername = New System.Windows.Forms.TextBox()
        Me.TextBoxRechner = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxPasswort = New System.Windows.Forms.MaskedTextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxUeberschreiben = New System.Windows.Forms.GroupBox()
        Me.RadioButtonUeberschreibenAeltere = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUeberschreibenNein = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUeberschreibenNachfragen = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUeberschreibenJa = New System.Windows.Forms.RadioButton()
        Me.ButtonBrowseZiel = New System.Windows.Forms.Button()
        Me.ButtonBrowseQuelle = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBoxServer = New System.Windows.Forms.TextBox()
        Me.ButtonUpload = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.ButtonAbbrechen = New System.Windows.Forms.Button()
        Me.ButtonLogs = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxFilter1 = New System.Windows.Forms.TextBox()
        Me.TextBoxFilter2 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBoxFilter3 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ButtonBeenden = New System.Windows.Forms.Button()
        Me.GroupBoxUeberschreiben.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxServerVerz
        '
        Me.TextBoxServerVerz.Location = New System.Drawing.Point(141, 66)
        Me.TextBoxServerVerz.Name = "TextBoxServerVerz"
        Me.TextBoxServerVerz.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxServerVerz.TabIndex = 2
        Me.TextBoxServerVerz.Text = "Infos"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Serververzeichnis"
        '
        'ButtonDownload
        '
        Me.ButtonDownload.Location = New System.Drawing.Point(42, 466)
        Me.ButtonDownload.Name = "ButtonDownload"
        Me.ButtonDownload.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDownload.TabIndex = 12
        Me.ButtonDownload.Text = "Download"
        Me.ButtonDownload.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Username"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(41, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Passwort"
        '
        'TextBoxUsername
        '
        Me.TextBoxUsername.Location = New System.Drawing.Point(141, 99)
        Me.TextBoxUsername.Name = "TextBoxUsername"
        Me.TextBoxUsername.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxUsername.TabIndex = 4
        Me.TextBoxUsername.Text = "ftpuser"
        '
        'TextBoxRechner
        '
        Me.TextBoxRechner.Location = New System.Drawing.Point(141, 161)
        Me.TextBoxRechner.Name = "TextBoxRechner"
        Me.TextBoxRechner.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxRechner.TabIndex = 6
        Me.TextBoxRechner.Text = "C:\Users\Anwender\Desktop"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(41, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Rechnerpfad"
        '
        'TextBoxPasswort
        '
        Me.TextBoxPasswort.Location = New System.Drawing.Point(141, 131)
        Me.TextBoxPasswort.Name = "TextBoxPasswort"
        Me.TextBoxPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasswort.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxPasswort.TabIndex = 5
        Me.TextBoxPasswort.Text = "<password>"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(41, 506)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(404, 23)
        Me.ProgressBar1.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(284, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Sollen bereits vorhandene Dateien überschrieben werden?"
        '
        'GroupBoxUeberschreiben
        '
        Me.GroupBoxUeberschreiben.Controls.Add(Me.RadioButtonUeberschreibenAeltere)
        Me.GroupBoxUeberschreiben.Controls.Add(Me.RadioButtonUeberschreibenNein)
        Me.GroupBoxUeberschreiben.Controls.Add(Me.RadioButtonUeberschreibenNachfragen)
        Me.GroupBoxUeberschreiben.Controls.Add(Me.RadioButtonUeberschreibenJa)
        Me.GroupBoxUeberschreiben.Controls.Add(Me.Label1)
        Me.GroupBoxUeberschreiben.Location = New System.Drawing.Point(41, 196)
        Me.GroupBoxUeberschreiben.Name = "GroupBoxUeberschreiben"
        Me.GroupBoxUeberschreiben.Size = New System.Drawing.Size(404, 143)
        Me.GroupBoxUeberschreiben.TabIndex = 8
        Me.GroupBoxUeberschreiben.TabStop = False
        Me.GroupBoxUeberschreiben.Text = "Optionen"
        '
        'RadioButtonUeberschreibenAeltere
        '
        Me.RadioButtonUeberschreibenAeltere.AutoSize = True
        Me.RadioButtonUeberschreibenAeltere.Location = New System.Drawing.Point(9, 113)
        Me.RadioButtonUeberschreibenAeltere.Name = "RadioButtonUeberschreibenAeltere"
        Me.RadioButtonUeberschreibenAeltere.Size = New System.Drawing.Size(178, 17)
        Me.RadioButtonUeberschreibenAeltere.TabIndex = 16
        Me.RadioButtonUeberschreibenAeltere.TabStop = True
        Me.RadioButtonUeberschreibenAeltere.Text = "Nur ältereDateien überschreiben"
        Me.RadioButtonUeberschreibenAeltere.UseVisualStyleBackColor = True
        '
        'RadioButtonUeberschreibenNein
        '
        Me.RadioButtonUeberschreibenNein.AutoSize = True
        Me.RadioButtonUeberschreibenNein.Checked = True
        Me.RadioButtonUeberschreibenNein.Location = New System.Drawing.Point(9, 67)
        Me.RadioButtonUeberschreibenNein.Name = "RadioButtonUeberschreibenNein"
        Me.RadioButtonUeberschreibenNein.Size = New System.Drawing.Size(47, 17)
        Me.RadioButtonUeberschreibenNein.TabIndex = 10
        Me.RadioButtonUeberschreibenNein.TabStop = True
        Me.RadioButtonUeberschreibenNein.Text = "Nein"
        Me.RadioButtonUeberschreibenNein.UseVisualStyleBackColor = True
        '
        'RadioButtonUeberschreibenNachfragen
        '
        Me.RadioButtonUeberschreibenNachfragen.AutoSize = True
        Me.RadioButtonUeberschreibenNachfragen.Location = New System.Drawing.Point(9, 90)
        Me.RadioButtonUeberschreibenNachfragen.Name = "RadioButtonUeberschreibenNachfragen"
        Me.RadioButtonUeberschreibenNachfragen.Size = New System.Drawing.Size(130, 17)
        Me.RadioButtonUeberschreibenNachfragen.TabIndex = 11
        Me.RadioButtonUeberschreibenNachfragen.Text = "Jedes Mal nachfragen"
        Me.RadioButtonUeberschreibenNachfragen.UseVisualStyleBackColor = True
        '
        'RadioButtonUeberschreibenJa
        '
        Me.RadioButtonUeberschreibenJa.AutoSize = True
        Me.RadioButtonUeberschreibenJa.Location = New System.Drawing.Point(9, 44)
        Me.RadioButtonUeberschreibenJa.Name = "RadioButtonUeberschreibenJa"
        Me.RadioButtonUeberschreibenJa.Size = New System.Drawing.Size(36, 17)
        Me.RadioButtonUeberschreibenJa.TabIndex = 9
        Me.RadioButtonUeberschreibenJa.Text = "Ja"
        Me.RadioButtonUeberschreibenJa.UseVisualStyleBackColor = True
        '
        'ButtonBrowseZiel
        '
        Me.ButtonBrowseZiel.Location = New System.Drawing.Point(451, 158)
        Me.ButtonBrowseZiel.Name = "ButtonBrowseZiel"
        Me.ButtonBrowseZiel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonBrowseZiel.TabIndex = 7
        Me.ButtonBrowseZiel.Text = "Browse"
        Me.ButtonBrowseZiel.UseVisualStyleBackColor = True
        '
        'ButtonBrowseQuelle
        '
        Me.ButtonBrowseQuelle.Location = New System.Drawing.Point(451, 63)
        Me.ButtonBrowseQuelle.Name = "ButtonBrowseQuelle"
        Me.ButtonBrowseQuelle.Size = New System.Drawing.Size(75, 23)
        Me.ButtonBrowseQuelle.TabIndex = 3
        Me.ButtonBrowseQuelle.Text = "Suchen"
        Me.ButtonBrowseQuelle.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(41, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "FTP-Server"
        '
        'TextBoxServer
        '
        Me.TextBoxServer.Location = New System.Drawing.Point(141, 31)
        Me.TextBoxServer.Name = "TextBoxServer"
        Me.TextBoxServer.Size = New System.Drawing.Size(304, 20)
        Me.TextBoxServer.TabIndex = 1
        Me.TextBoxServer.Text = "ftp://ftpuser@ftp.example"
        '
        'ButtonUpload
        '
        Me.ButtonUpload.Location = New System.Drawing.Point(123, 466)
        Me.ButtonUpload.Name = "ButtonUpload"
        Me.ButtonUpload.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUpload.TabIndex = 13
        Me.ButtonUpload.Text = "Upload"
        Me.ButtonUpload.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(39, 555)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(44, 13)
        Me.LinkLabel1.TabIndex = 16
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Support"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(91, 555)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(106, 13)
        Me.LinkLabel2.TabIndex = 17
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "www.vendor.example"
        '
        'ButtonAbbrechen
        '
        Me.ButtonAbbrechen.Location = New System.Drawing.Point(204, 466)
        Me.ButtonAbbrechen.Name = "ButtonAbbrechen"
        Me.ButtonAbbrechen.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAbbrechen.TabIndex = 14
        Me.ButtonAbbrechen.Text = "Abbrechen"
        Me.ButtonAbbrechen.UseVisualStyleBackColor = True
        '
        'ButtonLogs
        '
        Me.ButtonLogs.Location = New System.Drawing.Point(370, 466)
        Me.ButtonLogs.Name = "ButtonLogs"
        Me.ButtonLogs.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLogs.TabIndex = 15
        Me.ButtonLogs.Text = "Log-Dateien"
        Me.ButtonLogs.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Dateien beginnen mit:"
        '
        'TextBoxFilter1
        '
        Me.TextBoxFilter1.Location = New System.Drawing.Point(132, 32)
        Me.TextBoxFilter1.Name = "TextBoxFilter1"
        Me.TextBoxFilter1.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxFilter1.TabIndex = 19
        '
        'TextBoxFilter2
        '
        Me.TextBoxFilter2.Location = New System.Drawing.Point(283, 32)
        Me.TextBoxFilter2.Name = "TextBoxFilter2"
        Me.TextBoxFilter2.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxFilter2.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TextBoxFilter3)
        Me.GroupBox1.Controls.Add(Me.TextBoxFilter2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TextBoxFilter1)
        Me.GroupBox1.Location = New System.Drawing.Point(41, 346)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(404, 103)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Dateien enden mit:"
        '
        'TextBoxFilter3
        '
        Me.TextBoxFilter3.Location = New System.Drawing.Point(132, 61)
        Me.TextBoxFilter3.Name = "TextBoxFilter3"
        Me.TextBoxFilter3.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxFilter3.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(238, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "   OR"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonBeenden
        '
        Me.ButtonBeenden.Location = New System.Drawing.Point(370, 550)
        Me.ButtonBeenden.Name = "ButtonBeenden"
        Me.ButtonBeenden.Size = New System.Drawing.Size(75, 23)
        Me.ButtonBeenden.TabIndex = 22
        Me.ButtonBeenden.Text = "Beenden"
        Me.ButtonBeenden.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 603)
        Me.Controls.Add(Me.ButtonBeenden)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonLogs)
        Me.Controls.Add(Me.ButtonAbbrechen)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.ButtonUpload)
        Me.Controls.Add(Me.TextBoxServer)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ButtonBrowseQuelle)
        Me.Controls.Add(Me.ButtonBrowseZiel)
        Me.Controls.Add(Me.GroupBoxUeberschreiben)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TextBoxPasswort)
        Me.Controls.Add(Me.TextBoxRechner)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxUsername)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonDownload)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxServerVerz)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(593, 505)
        Me.Name = "Form1"
        Me.Text = "GetFTP"
        Me.GroupBoxUeberschreiben.ResumeLayout(False)
        Me.GroupBoxUeberschreiben.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxServerVerz As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonDownload As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsername As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRechner As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPasswort As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxUeberschreiben As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonUeberschreibenNein As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUeberschreibenNachfragen As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUeberschreibenJa As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonBrowseZiel As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowseQuelle As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxServer As System.Windows.Forms.TextBox
    Friend WithEvents ButtonUpload As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonAbbrechen As System.Windows.Forms.Button
    Friend WithEvents ButtonLogs As System.Windows.Forms.Button
    Friend WithEvents RadioButtonUeberschreibenAeltere As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFilter1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFilter2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFilter3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ButtonBeenden As System.Windows.Forms.Button

End Class
