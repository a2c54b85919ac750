<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Nastaveni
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Nastaveni))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChBBezZalohy = New System.Windows.Forms.CheckBox()
        Me.TBPassUziv = New System.Windows.Forms.TextBox()
        Me.TBNameUziv = New System.Windows.Forms.TextBox()
        Me.TBDatabase = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BPathPohoda = New System.Windows.Forms.Button()
        Me.TBPathPohoda = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GBSQL = New System.Windows.Forms.GroupBox()
        Me.ChBNeMicrosoftPass = New System.Windows.Forms.CheckBox()
        Me.TBPassAdmin = New System.Windows.Forms.TextBox()
        Me.TBNameAdmin = New System.Windows.Forms.TextBox()
        Me.TBServerName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BPassword = New System.Windows.Forms.Button()
        Me.TBIcZak = New System.Windows.Forms.TextBox()
        Me.BOk = New System.Windows.Forms.Button()
        Me.FBDPathPohoda = New System.Windows.Forms.FolderBrowserDialog()
        Me.ChBEditSabl = New System.Windows.Forms.CheckBox()
        Me.GBLicence = New System.Windows.Forms.GroupBox()
        Me.ChBZalKarty = New System.Windows.Forms.CheckBox()
        Me.ChBSkrytSQL = New System.Windows.Forms.CheckBox()
        Me.BOkLic = New System.Windows.Forms.Button()
        Me.ChBPlatNeomezovat = New System.Windows.Forms.CheckBox()
        Me.DTPPlatnost = New System.Windows.Forms.DateTimePicker()
        Me.LPlatnost = New System.Windows.Forms.Label()
        Me.BLicence = New System.Windows.Forms.Button()
        Me.OFDLicence = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GBSQL.SuspendLayout()
        Me.GBLicence.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChBBezZalohy)
        Me.GroupBox1.Controls.Add(Me.TBPassUziv)
        Me.GroupBox1.Controls.Add(Me.TBNameUziv)
        Me.GroupBox1.Controls.Add(Me.TBDatabase)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.BPathPohoda)
        Me.GroupBox1.Controls.Add(Me.TBPathPohoda)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(484, 138)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nastavení SW Pohoda"
        '
        'ChBBezZalohy
        '
        Me.ChBBezZalohy.AutoSize = True
        Me.ChBBezZalohy.Location = New System.Drawing.Point(96, 110)
        Me.ChBBezZalohy.Name = "ChBBezZalohy"
        Me.ChBBezZalohy.Size = New System.Drawing.Size(123, 17)
        Me.ChBBezZalohy.TabIndex = 9
        Me.ChBBezZalohy.Text = "Nevyžadovat zálohu"
        Me.ChBBezZalohy.UseVisualStyleBackColor = True
        '
        'TBPassUziv
        '
        Me.TBPassUziv.Location = New System.Drawing.Point(260, 84)
        Me.TBPassUziv.Name = "TBPassUziv"
        Me.TBPassUziv.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBPassUziv.Size = New System.Drawing.Size(121, 20)
        Me.TBPassUziv.TabIndex = 8
        '
        'TBNameUziv
        '
        Me.TBNameUziv.Location = New System.Drawing.Point(97, 84)
        Me.TBNameUziv.Name = "TBNameUziv"
        Me.TBNameUziv.Size = New System.Drawing.Size(119, 20)
        Me.TBNameUziv.TabIndex = 7
        '
        'TBDatabase
        '
        Me.TBDatabase.Location = New System.Drawing.Point(97, 58)
        Me.TBDatabase.Name = "TBDatabase"
        Me.TBDatabase.Size = New System.Drawing.Size(284, 20)
        Me.TBDatabase.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Jméno uživatele"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(222, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "heslo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Jméno databáze"
        '
        'BPathPohoda
        '
        Me.BPathPohoda.Location = New System.Drawing.Point(387, 29)
        Me.BPathPohoda.Name = "BPathPohoda"
        Me.BPathPohoda.Size = New System.Drawing.Size(91, 23)
        Me.BPathPohoda.TabIndex = 2
        Me.BPathPohoda.Text = "Vyberte adresář"
        Me.BPathPohoda.UseVisualStyleBackColor = True
        '
        'TBPathPohoda
        '
        Me.TBPathPohoda.Location = New System.Drawing.Point(6, 32)
        Me.TBPathPohoda.Name = "TBPathPohoda"
        Me.TBPathPohoda.Size = New System.Drawing.Size(375, 20)
        Me.TBPathPohoda.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Adresář SW Pohoda"
        '
        'GBSQL
        '
        Me.GBSQL.Controls.Add(Me.ChBNeMicrosoftPass)
        Me.GBSQL.Controls.Add(Me.TBPassAdmin)
        Me.GBSQL.Controls.Add(Me.TBNameAdmin)
        Me.GBSQL.Controls.Add(Me.TBServerName)
        Me.GBSQL.Controls.Add(Me.Label7)
        Me.GBSQL.Controls.Add(Me.Label6)
        Me.GBSQL.Controls.Add(Me.Label5)
        Me.GBSQL.Location = New System.Drawing.Point(12, 156)
        Me.GBSQL.Name = "GBSQL"
        Me.GBSQL.Size = New System.Drawing.Size(484, 100)
        Me.GBSQL.TabIndex = 1
        Me.GBSQL.TabStop = False
        Me.GBSQL.Text = "Nastavení pro SQL komunikaci"
        '
        'ChBNeMicrosoftPass
        '
        Me.ChBNeMicrosoftPass.AutoSize = True
        Me.ChBNeMicrosoftPass.Location = New System.Drawing.Point(112, 71)
        Me.ChBNeMicrosoftPass.Name = "ChBNeMicrosoftPass"
        Me.ChBNeMicrosoftPass.Size = New System.Drawing.Size(220, 17)
        Me.ChBNeMicrosoftPass.TabIndex = 6
        Me.ChBNeMicrosoftPass.Text = "Nepoužívat pro přihlášení účet Microsoft"
        Me.ChBNeMicrosoftPass.UseVisualStyleBackColor = True
        '
        'TBPassAdmin
        '
        Me.TBPassAdmin.Location = New System.Drawing.Point(272, 45)
        Me.TBPassAdmin.Name = "TBPassAdmin"
        Me.TBPassAdmin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBPassAdmin.Size = New System.Drawing.Size(109, 20)
        Me.TBPassAdmin.TabIndex = 5
        '
        'TBNameAdmin
        '
        Me.TBNameAdmin.Location = New System.Drawing.Point(112, 45)
        Me.TBNameAdmin.Name = "TBNameAdmin"
        Me.TBNameAdmin.Size = New System.Drawing.Size(114, 20)
        Me.TBNameAdmin.TabIndex = 4
        '
        'TBServerName
        '
        Me.TBServerName.Location = New System.Drawing.Point(112, 19)
        Me.TBServerName.Name = "TBServerName"
        Me.TBServerName.Size = New System.Drawing.Size(269, 20)
        Me.TBServerName.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(232, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Heslo"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Přihlašovací jméno"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Jméno SQL serveru"
        '
        'BPassword
        '
        Me.BPassword.Image = CType(resources.GetObject("BPassword.Image"), System.Drawing.Image)
        Me.BPassword.Location = New System.Drawing.Point(30, 16)
        Me.BPassword.Name = "BPassword"
        Me.BPassword.Size = New System.Drawing.Size(36, 36)
        Me.BPassword.TabIndex = 7
        Me.BPassword.UseVisualStyleBackColor = True
        '
        'TBIcZak
        '
        Me.TBIcZak.Enabled = False
        Me.TBIcZak.Location = New System.Drawing.Point(72, 25)
        Me.TBIcZak.Name = "TBIcZak"
        Me.TBIcZak.Size = New System.Drawing.Size(100, 20)
        Me.TBIcZak.TabIndex = 8
        '
        'BOk
        '
        Me.BOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BOk.Image = CType(resources.GetObject("BOk.Image"), System.Drawing.Image)
        Me.BOk.Location = New System.Drawing.Point(422, 366)
        Me.BOk.Name = "BOk"
        Me.BOk.Size = New System.Drawing.Size(75, 23)
        Me.BOk.TabIndex = 9
        Me.BOk.Text = "Ok"
        Me.BOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BOk.UseVisualStyleBackColor = True
        '
        'ChBEditSabl
        '
        Me.ChBEditSabl.AutoSize = True
        Me.ChBEditSabl.Location = New System.Drawing.Point(72, 51)
        Me.ChBEditSabl.Name = "ChBEditSabl"
        Me.ChBEditSabl.Size = New System.Drawing.Size(105, 17)
        Me.ChBEditSabl.TabIndex = 11
        Me.ChBEditSabl.Text = "Editovat šablonu"
        Me.ChBEditSabl.UseVisualStyleBackColor = True
        Me.ChBEditSabl.Visible = False
        '
        'GBLicence
        '
        Me.GBLicence.Controls.Add(Me.ChBZalKarty)
        Me.GBLicence.Controls.Add(Me.ChBSkrytSQL)
        Me.GBLicence.Controls.Add(Me.BOkLic)
        Me.GBLicence.Controls.Add(Me.ChBPlatNeomezovat)
        Me.GBLicence.Controls.Add(Me.DTPPlatnost)
        Me.GBLicence.Controls.Add(Me.LPlatnost)
        Me.GBLicence.Controls.Add(Me.BLicence)
        Me.GBLicence.Controls.Add(Me.ChBEditSabl)
        Me.GBLicence.Controls.Add(Me.BPassword)
        Me.GBLicence.Controls.Add(Me.TBIcZak)
        Me.GBLicence.Location = New System.Drawing.Point(12, 262)
        Me.GBLicence.Name = "GBLicence"
        Me.GBLicence.Size = New System.Drawing.Size(484, 98)
        Me.GBLicence.TabIndex = 12
        Me.GBLicence.TabStop = False
        Me.GBLicence.Text = "Licence"
        '
        'ChBZalKarty
        '
        Me.ChBZalKarty.AutoSize = True
        Me.ChBZalKarty.Location = New System.Drawing.Point(207, 74)
        Me.ChBZalKarty.Name = "ChBZalKarty"
        Me.ChBZalKarty.Size = New System.Drawing.Size(164, 17)
        Me.ChBZalKarty.TabIndex = 13
        Me.ChBZalKarty.Text = "Umožnit zakládat karty zásob"
        Me.ChBZalKarty.UseVisualStyleBackColor = True
        Me.ChBZalKarty.Visible = False
        '
        'ChBSkrytSQL
        '
        Me.ChBSkrytSQL.AutoSize = True
        Me.ChBSkrytSQL.Location = New System.Drawing.Point(72, 74)
        Me.ChBSkrytSQL.Name = "ChBSkrytSQL"
        Me.ChBSkrytSQL.Size = New System.Drawing.Size(125, 17)
        Me.ChBSkrytSQL.TabIndex = 17
        Me.ChBSkrytSQL.Text = "Skrýt SQL nastavení"
        Me.ChBSkrytSQL.UseVisualStyleBackColor = True
        Me.ChBSkrytSQL.Visible = False
        '
        'BOkLic
        '
        Me.BOkLic.Image = Global.ZALNOVIA.My.Resources.Resources.Ok_20px01
        Me.BOkLic.Location = New System.Drawing.Point(387, 47)
        Me.BOkLic.Name = "BOkLic"
        Me.BOkLic.Size = New System.Drawing.Size(91, 23)
        Me.BOkLic.TabIndex = 16
        Me.BOkLic.Text = "Ok"
        Me.BOkLic.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BOkLic.UseVisualStyleBackColor = True
        Me.BOkLic.Visible = False
        '
        'ChBPlatNeomezovat
        '
        Me.ChBPlatNeomezovat.AutoSize = True
        Me.ChBPlatNeomezovat.Location = New System.Drawing.Point(207, 51)
        Me.ChBPlatNeomezovat.Name = "ChBPlatNeomezovat"
        Me.ChBPlatNeomezovat.Size = New System.Drawing.Size(125, 17)
        Me.ChBPlatNeomezovat.TabIndex = 15
        Me.ChBPlatNeomezovat.Text = "Platnost neomezovat"
        Me.ChBPlatNeomezovat.UseVisualStyleBackColor = True
        Me.ChBPlatNeomezovat.Visible = False
        '
        'DTPPlatnost
        '
        Me.DTPPlatnost.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTPPlatnost.Location = New System.Drawing.Point(207, 25)
        Me.DTPPlatnost.Name = "DTPPlatnost"
        Me.DTPPlatnost.Size = New System.Drawing.Size(134, 20)
        Me.DTPPlatnost.TabIndex = 14
        Me.DTPPlatnost.Visible = False
        '
        'LPlatnost
        '
        Me.LPlatnost.AutoSize = True
        Me.LPlatnost.Location = New System.Drawing.Point(207, 11)
        Me.LPlatnost.Name = "LPlatnost"
        Me.LPlatnost.Size = New System.Drawing.Size(82, 13)
        Me.LPlatnost.TabIndex = 13
        Me.LPlatnost.Text = "Platnost licence"
        Me.LPlatnost.Visible = False
        '
        'BLicence
        '
        Me.BLicence.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BLicence.Location = New System.Drawing.Point(387, 23)
        Me.BLicence.Name = "BLicence"
        Me.BLicence.Size = New System.Drawing.Size(91, 23)
        Me.BLicence.TabIndex = 12
        Me.BLicence.Text = "Načíst licenci"
        Me.BLicence.UseVisualStyleBackColor = True
        '
        'OFDLicence
        '
        Me.OFDLicence.FileName = "OpenFileDialog1"
        '
        'Nastaveni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(509, 401)
        Me.Controls.Add(Me.GBLicence)
        Me.Controls.Add(Me.BOk)
        Me.Controls.Add(Me.GBSQL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Nastaveni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nastavení parametrů"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBSQL.ResumeLayout(False)
        Me.GBSQL.PerformLayout()
        Me.GBLicence.ResumeLayout(False)
        Me.GBLicence.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BPathPohoda As Button
    Friend WithEvents TBPathPohoda As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TBPassUziv As TextBox
    Friend WithEvents TBNameUziv As TextBox
    Friend WithEvents TBDatabase As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GBSQL As GroupBox
    Friend WithEvents ChBNeMicrosoftPass As CheckBox
    Friend WithEvents TBPassAdmin As TextBox
    Friend WithEvents TBNameAdmin As TextBox
    Friend WithEvents TBServerName As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents BPassword As Button
    Friend WithEvents TBIcZak As TextBox
    Friend WithEvents BOk As Button
    Friend WithEvents FBDPathPohoda As FolderBrowserDialog
    Friend WithEvents ChBEditSabl As CheckBox
    Friend WithEvents GBLicence As GroupBox
    Friend WithEvents ChBPlatNeomezovat As CheckBox
    Friend WithEvents DTPPlatnost As DateTimePicker
    Friend WithEvents LPlatnost As Label
    Friend WithEvents BLicence As Button
    Friend WithEvents BOkLic As Button
    Friend WithEvents OFDLicence As OpenFileDialog
    Friend WithEvents ChBBezZalohy As CheckBox
    Friend WithEvents ChBSkrytSQL As CheckBox
    Friend WithEvents ChBZalKarty As CheckBox
End Class
