<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Hlavni
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Hlavni))
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.BLoadFile = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LPolozek = New System.Windows.Forms.Label()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.BKonec = New System.Windows.Forms.Button()
        Me.BNastav = New System.Windows.Forms.Button()
        Me.BObjednej = New System.Windows.Forms.Button()
        Me.ChLBDokl = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BDetail = New System.Windows.Forms.Button()
        Me.CBSklad = New System.Windows.Forms.ComboBox()
        Me.BNacti = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DTDo = New System.Windows.Forms.DateTimePicker()
        Me.DTOd = New System.Windows.Forms.DateTimePicker()
        Me.CHLBDod = New System.Windows.Forms.CheckedListBox()
        Me.ChBVse = New System.Windows.Forms.CheckBox()
        Me.ChbOnly = New System.Windows.Forms.CheckBox()
        Me.ChBObjMn = New System.Windows.Forms.CheckBox()
        Me.GVData = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBIntNote = New System.Windows.Forms.TextBox()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'OFD1
        '
        Me.OFD1.FileName = "OFD1"
        '
        'BLoadFile
        '
        Me.BLoadFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BLoadFile.BackColor = System.Drawing.Color.GreenYellow
        Me.BLoadFile.Location = New System.Drawing.Point(951, 43)
        Me.BLoadFile.Name = "BLoadFile"
        Me.BLoadFile.Size = New System.Drawing.Size(87, 23)
        Me.BLoadFile.TabIndex = 15
        Me.BLoadFile.Text = "Načíst pohyby"
        Me.BLoadFile.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 430)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Položek:"
        '
        'LPolozek
        '
        Me.LPolozek.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LPolozek.AutoSize = True
        Me.LPolozek.Location = New System.Drawing.Point(54, 430)
        Me.LPolozek.Margin = New System.Windows.Forms.Padding(0)
        Me.LPolozek.Name = "LPolozek"
        Me.LPolozek.Size = New System.Drawing.Size(51, 13)
        Me.LPolozek.TabIndex = 14
        Me.LPolozek.Text = "LPolozek"
        '
        'Logo
        '
        Me.Logo.Image = My.Resources.Resources.logo_draralio_30x60pix
        Me.Logo.InitialImage = My.Resources.Resources.logo_draralio_30x60pix
        Me.Logo.Location = New System.Drawing.Point(12, 5)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(60, 30)
        Me.Logo.TabIndex = 10
        Me.Logo.TabStop = False
        '
        'BKonec
        '
        Me.BKonec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BKonec.BackColor = System.Drawing.Color.PeachPuff
        Me.BKonec.Location = New System.Drawing.Point(952, 512)
        Me.BKonec.Name = "BKonec"
        Me.BKonec.Size = New System.Drawing.Size(87, 23)
        Me.BKonec.TabIndex = 9
        Me.BKonec.Text = "Konec"
        Me.BKonec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BKonec.UseVisualStyleBackColor = False
        '
        'BNastav
        '
        Me.BNastav.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNastav.Image = CType(resources.GetObject("BNastav.Image"), System.Drawing.Image)
        Me.BNastav.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BNastav.Location = New System.Drawing.Point(951, 12)
        Me.BNastav.Name = "BNastav"
        Me.BNastav.Size = New System.Drawing.Size(87, 23)
        Me.BNastav.TabIndex = 0
        Me.BNastav.Text = "Nastavení"
        Me.BNastav.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BNastav.UseVisualStyleBackColor = True
        '
        'BObjednej
        '
        Me.BObjednej.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BObjednej.BackColor = System.Drawing.Color.GreenYellow
        Me.BObjednej.Location = New System.Drawing.Point(952, 483)
        Me.BObjednej.Name = "BObjednej"
        Me.BObjednej.Size = New System.Drawing.Size(87, 23)
        Me.BObjednej.TabIndex = 15
        Me.BObjednej.Text = "Objednávky"
        Me.BObjednej.UseVisualStyleBackColor = False
        '
        'ChLBDokl
        '
        Me.ChLBDokl.CheckOnClick = True
        Me.ChLBDokl.FormattingEnabled = True
        Me.ChLBDokl.Items.AddRange(New Object() {"Výdejka", "Faktura vydaná", "Pokladna", "Prodejka"})
        Me.ChLBDokl.Location = New System.Drawing.Point(92, 5)
        Me.ChLBDokl.Name = "ChLBDokl"
        Me.ChLBDokl.Size = New System.Drawing.Size(120, 64)
        Me.ChLBDokl.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BDetail)
        Me.GroupBox1.Controls.Add(Me.CBSklad)
        Me.GroupBox1.Location = New System.Drawing.Point(218, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(198, 64)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Výchozí sklad"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Zvolte sklad"
        '
        'BDetail
        '
        Me.BDetail.Location = New System.Drawing.Point(133, 34)
        Me.BDetail.Name = "BDetail"
        Me.BDetail.Size = New System.Drawing.Size(55, 23)
        Me.BDetail.TabIndex = 1
        Me.BDetail.Text = "Detail"
        Me.BDetail.UseVisualStyleBackColor = True
        '
        'CBSklad
        '
        Me.CBSklad.FormattingEnabled = True
        Me.CBSklad.Location = New System.Drawing.Point(6, 34)
        Me.CBSklad.Name = "CBSklad"
        Me.CBSklad.Size = New System.Drawing.Size(121, 21)
        Me.CBSklad.TabIndex = 0
        '
        'BNacti
        '
        Me.BNacti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNacti.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.BNacti.Location = New System.Drawing.Point(820, 12)
        Me.BNacti.Name = "BNacti"
        Me.BNacti.Size = New System.Drawing.Size(126, 23)
        Me.BNacti.TabIndex = 2
        Me.BNacti.Text = "Načíst adresy a sklady"
        Me.BNacti.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.DTDo)
        Me.GroupBox2.Controls.Add(Me.DTOd)
        Me.GroupBox2.Location = New System.Drawing.Point(422, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(230, 64)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Období"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Datum od"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(114, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Datum do"
        '
        'DTDo
        '
        Me.DTDo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTDo.Location = New System.Drawing.Point(117, 37)
        Me.DTDo.Name = "DTDo"
        Me.DTDo.Size = New System.Drawing.Size(105, 20)
        Me.DTDo.TabIndex = 1
        '
        'DTOd
        '
        Me.DTOd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTOd.Location = New System.Drawing.Point(6, 37)
        Me.DTOd.Name = "DTOd"
        Me.DTOd.Size = New System.Drawing.Size(105, 20)
        Me.DTOd.TabIndex = 0
        '
        'CHLBDod
        '
        Me.CHLBDod.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.CHLBDod.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CHLBDod.CheckOnClick = True
        Me.CHLBDod.Location = New System.Drawing.Point(100, 17)
        Me.CHLBDod.Name = "CHLBDod"
        Me.CHLBDod.Size = New System.Drawing.Size(205, 79)
        Me.CHLBDod.TabIndex = 18
        Me.CHLBDod.ThreeDCheckBoxes = True
        '
        'ChBVse
        '
        Me.ChBVse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChBVse.AutoSize = True
        Me.ChBVse.Location = New System.Drawing.Point(6, 40)
        Me.ChBVse.Name = "ChBVse"
        Me.ChBVse.Size = New System.Drawing.Size(95, 17)
        Me.ChBVse.TabIndex = 20
        Me.ChBVse.Text = "Všichni/žádní "
        Me.ChBVse.UseVisualStyleBackColor = True
        '
        'ChbOnly
        '
        Me.ChbOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbOnly.AutoSize = True
        Me.ChbOnly.Location = New System.Drawing.Point(6, 17)
        Me.ChbOnly.Name = "ChbOnly"
        Me.ChbOnly.Size = New System.Drawing.Size(82, 17)
        Me.ChbOnly.TabIndex = 21
        Me.ChbOnly.Text = "Jen vybraní"
        Me.ChbOnly.UseVisualStyleBackColor = True
        '
        'ChBObjMn
        '
        Me.ChBObjMn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChBObjMn.AutoSize = True
        Me.ChBObjMn.Location = New System.Drawing.Point(6, 36)
        Me.ChBObjMn.Name = "ChBObjMn"
        Me.ChBObjMn.Size = New System.Drawing.Size(123, 17)
        Me.ChBObjMn.TabIndex = 22
        Me.ChBObjMn.Text = "Předvyplnit objednat"
        Me.ChBObjMn.UseVisualStyleBackColor = True
        '
        'GVData
        '
        Me.GVData.AllowUserToAddRows = False
        Me.GVData.AllowUserToDeleteRows = False
        Me.GVData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GVData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GVData.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.GVData.Location = New System.Drawing.Point(5, 75)
        Me.GVData.Name = "GVData"
        Me.GVData.Size = New System.Drawing.Size(1034, 352)
        Me.GVData.TabIndex = 23
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.CHLBDod)
        Me.GroupBox3.Controls.Add(Me.ChbOnly)
        Me.GroupBox3.Controls.Add(Me.ChBVse)
        Me.GroupBox3.Location = New System.Drawing.Point(635, 430)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(311, 105)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Vyberte dodavatele"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ChBObjMn)
        Me.GroupBox4.Location = New System.Drawing.Point(658, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(155, 64)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Další"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 517)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Interní poznámka"
        '
        'TBIntNote
        '
        Me.TBIntNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBIntNote.Location = New System.Drawing.Point(102, 514)
        Me.TBIntNote.Name = "TBIntNote"
        Me.TBIntNote.Size = New System.Drawing.Size(527, 20)
        Me.TBIntNote.TabIndex = 26
        '
        'Hlavni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(1051, 547)
        Me.Controls.Add(Me.TBIntNote)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BNacti)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GVData)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ChLBDokl)
        Me.Controls.Add(Me.BLoadFile)
        Me.Controls.Add(Me.BObjednej)
        Me.Controls.Add(Me.LPolozek)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.BKonec)
        Me.Controls.Add(Me.BNastav)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Hlavni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "draraLio Objednávky z pohybů v2.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.GVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BNastav As Button
    Friend WithEvents OFD1 As OpenFileDialog
    Friend WithEvents BKonec As Button
    Friend WithEvents Logo As PictureBox
    Friend WithEvents BLoadFile As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents LPolozek As Label
    Friend WithEvents BObjednej As Button
    Friend WithEvents ChLBDokl As CheckedListBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BNacti As Button
    Friend WithEvents BDetail As Button
    Friend WithEvents CBSklad As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents DTDo As DateTimePicker
    Friend WithEvents DTOd As DateTimePicker
    Friend WithEvents ChBVse As CheckBox
    Friend WithEvents ChbOnly As CheckBox
    Friend WithEvents CHLBDod As CheckedListBox
    Friend WithEvents ChBObjMn As CheckBox
    Friend WithEvents GVData As DataGridView
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TBIntNote As TextBox
End Class
