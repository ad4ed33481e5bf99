<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvUpdate = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ckbBeta = New System.Windows.Forms.CheckBox()
        Me.btnAnmelden = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnBeenden = New System.Windows.Forms.Button()
        Me.btnInstallieren = New System.Windows.Forms.Button()
        Me.btnAlle = New System.Windows.Forms.Button()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.btnKeins = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.pnwbInfo = New System.Windows.Forms.Panel()
        Me.wbInfo = New System.Windows.Forms.WebBrowser()
        Me.lbldgvProgramme = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgvProgramme = New System.Windows.Forms.DataGridView()
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnwbInfo.SuspendLayout()
        CType(Me.dgvProgramme, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvUpdate
        '
        Me.dgvUpdate.AllowUserToAddRows = False
        Me.dgvUpdate.AllowUserToDeleteRows = False
        Me.dgvUpdate.AllowUserToResizeRows = False
        Me.dgvUpdate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvUpdate.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvUpdate.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUpdate.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvUpdate.ColumnHeadersHeight = 34
        Me.dgvUpdate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvUpdate.EnableHeadersVisualStyles = False
        Me.dgvUpdate.Location = New System.Drawing.Point(12, 18)
        Me.dgvUpdate.MultiSelect = False
        Me.dgvUpdate.Name = "dgvUpdate"
        Me.dgvUpdate.RowHeadersVisible = False
        Me.dgvUpdate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUpdate.Size = New System.Drawing.Size(488, 146)
        Me.dgvUpdate.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ckbBeta)
        Me.Panel1.Controls.Add(Me.btnAnmelden)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.btnBeenden)
        Me.Panel1.Controls.Add(Me.btnInstallieren)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 558)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(541, 88)
        Me.Panel1.TabIndex = 12
        '
        'ckbBeta
        '
        Me.ckbBeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ckbBeta.AutoSize = True
        Me.ckbBeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbBeta.Location = New System.Drawing.Point(103, 59)
        Me.ckbBeta.Name = "ckbBeta"
        Me.ckbBeta.Size = New System.Drawing.Size(112, 17)
        Me.ckbBeta.TabIndex = 20
        Me.ckbBeta.Text = "Beta-Versionen"
        Me.ckbBeta.UseVisualStyleBackColor = True
        Me.ckbBeta.Visible = False
        '
        'btnAnmelden
        '
        Me.btnAnmelden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAnmelden.BackColor = System.Drawing.Color.SteelBlue
        Me.btnAnmelden.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnmelden.ForeColor = System.Drawing.Color.White
        Me.btnAnmelden.Location = New System.Drawing.Point(12, 42)
        Me.btnAnmelden.Name = "btnAnmelden"
        Me.btnAnmelden.Size = New System.Drawing.Size(85, 34)
        Me.btnAnmelden.TabIndex = 19
        Me.btnAnmelden.Text = "Anmelden"
        Me.btnAnmelden.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Tomato
        Me.Label5.Location = New System.Drawing.Point(9, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(397, 26)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Hinweis: Bitte stellen Sie sicher, dass kein Mitarbeiter mehr das WWS geöffnet ha" & _
    "t." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dies könnte sonst schwerwiegende Folgen hervorrufen."
        '
        'btnBeenden
        '
        Me.btnBeenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBeenden.BackColor = System.Drawing.Color.SteelBlue
        Me.btnBeenden.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBeenden.ForeColor = System.Drawing.Color.White
        Me.btnBeenden.Location = New System.Drawing.Point(444, 42)
        Me.btnBeenden.Name = "btnBeenden"
        Me.btnBeenden.Size = New System.Drawing.Size(85, 34)
        Me.btnBeenden.TabIndex = 11
        Me.btnBeenden.Text = "Beenden"
        Me.btnBeenden.UseVisualStyleBackColor = False
        '
        'btnInstallieren
        '
        Me.btnInstallieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInstallieren.BackColor = System.Drawing.Color.SteelBlue
        Me.btnInstallieren.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstallieren.ForeColor = System.Drawing.Color.White
        Me.btnInstallieren.Location = New System.Drawing.Point(353, 42)
        Me.btnInstallieren.Name = "btnInstallieren"
        Me.btnInstallieren.Size = New System.Drawing.Size(85, 34)
        Me.btnInstallieren.TabIndex = 10
        Me.btnInstallieren.Text = "Installieren"
        Me.btnInstallieren.UseVisualStyleBackColor = False
        '
        'btnAlle
        '
        Me.btnAlle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlle.Image = CType(resources.GetObject("btnAlle.Image"), System.Drawing.Image)
        Me.btnAlle.Location = New System.Drawing.Point(0, 0)
        Me.btnAlle.Name = "btnAlle"
        Me.btnAlle.Size = New System.Drawing.Size(25, 25)
        Me.btnAlle.TabIndex = 12
        Me.MyToolTip.SetToolTip(Me.btnAlle, "Alle Auswählen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'btnAuto
        '
        Me.btnAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuto.Image = CType(resources.GetObject("btnAuto.Image"), System.Drawing.Image)
        Me.btnAuto.Location = New System.Drawing.Point(0, 56)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(25, 25)
        Me.btnAuto.TabIndex = 14
        Me.MyToolTip.SetToolTip(Me.btnAuto, "Automatische Auswahl")
        '
        'btnKeins
        '
        Me.btnKeins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKeins.Image = CType(resources.GetObject("btnKeins.Image"), System.Drawing.Image)
        Me.btnKeins.Location = New System.Drawing.Point(0, 28)
        Me.btnKeins.Name = "btnKeins"
        Me.btnKeins.Size = New System.Drawing.Size(25, 25)
        Me.btnKeins.TabIndex = 13
        Me.MyToolTip.SetToolTip(Me.btnKeins, "Auswahl entfernen")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(65, 65)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(82, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(317, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "OBVOZA Software Update Assistent"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(541, 77)
        Me.Panel2.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(83, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(451, 45)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.pnwbInfo)
        Me.Panel3.Controls.Add(Me.lbldgvProgramme)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.dgvProgramme)
        Me.Panel3.Controls.Add(Me.dgvUpdate)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 77)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(541, 481)
        Me.Panel3.TabIndex = 17
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.btnAlle)
        Me.Panel4.Controls.Add(Me.btnAuto)
        Me.Panel4.Controls.Add(Me.btnKeins)
        Me.Panel4.Location = New System.Drawing.Point(504, 18)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(25, 146)
        Me.Panel4.TabIndex = 22
        '
        'pnwbInfo
        '
        Me.pnwbInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnwbInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnwbInfo.Controls.Add(Me.wbInfo)
        Me.pnwbInfo.Location = New System.Drawing.Point(12, 354)
        Me.pnwbInfo.Name = "pnwbInfo"
        Me.pnwbInfo.Size = New System.Drawing.Size(517, 121)
        Me.pnwbInfo.TabIndex = 21
        '
        'wbInfo
        '
        Me.wbInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbInfo.Location = New System.Drawing.Point(0, 0)
        Me.wbInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbInfo.Name = "wbInfo"
        Me.wbInfo.ScriptErrorsSuppressed = True
        Me.wbInfo.Size = New System.Drawing.Size(515, 119)
        Me.wbInfo.TabIndex = 20
        '
        'lbldgvProgramme
        '
        Me.lbldgvProgramme.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbldgvProgramme.AutoSize = True
        Me.lbldgvProgramme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldgvProgramme.Location = New System.Drawing.Point(9, 175)
        Me.lbldgvProgramme.Name = "lbldgvProgramme"
        Me.lbldgvProgramme.Size = New System.Drawing.Size(107, 13)
        Me.lbldgvProgramme.TabIndex = 18
        Me.lbldgvProgramme.Text = "Neue Programme:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Updates:"
        '
        'dgvProgramme
        '
        Me.dgvProgramme.AllowUserToAddRows = False
        Me.dgvProgramme.AllowUserToDeleteRows = False
        Me.dgvProgramme.AllowUserToResizeRows = False
        Me.dgvProgramme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProgramme.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvProgramme.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProgramme.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvProgramme.ColumnHeadersHeight = 34
        Me.dgvProgramme.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvProgramme.EnableHeadersVisualStyles = False
        Me.dgvProgramme.Location = New System.Drawing.Point(12, 191)
        Me.dgvProgramme.MultiSelect = False
        Me.dgvProgramme.Name = "dgvProgramme"
        Me.dgvProgramme.RowHeadersVisible = False
        Me.dgvProgramme.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProgramme.Size = New System.Drawing.Size(517, 146)
        Me.dgvProgramme.TabIndex = 16
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 646)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMain"
        CType(Me.dgvUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.pnwbInfo.ResumeLayout(False)
        CType(Me.dgvProgramme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvUpdate As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnAlle As System.Windows.Forms.Button
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents btnKeins As System.Windows.Forms.Button
    Friend WithEvents btnBeenden As System.Windows.Forms.Button
    Friend WithEvents btnInstallieren As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents dgvProgramme As System.Windows.Forms.DataGridView
    Friend WithEvents lbldgvProgramme As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnwbInfo As System.Windows.Forms.Panel
    Friend WithEvents wbInfo As System.Windows.Forms.WebBrowser
    Friend WithEvents btnAnmelden As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ckbBeta As System.Windows.Forms.CheckBox
    Friend WithEvents MyToolTip As System.Windows.Forms.ToolTip
End Class
