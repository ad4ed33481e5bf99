<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramme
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
        Me.dgvProgramme = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gbAuswahl = New System.Windows.Forms.GroupBox()
        Me.btnAlle = New System.Windows.Forms.Button()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.btnKeins = New System.Windows.Forms.Button()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.btnWeiter = New System.Windows.Forms.Button()
        CType(Me.dgvProgramme, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.gbAuswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvProgramme
        '
        Me.dgvProgramme.AllowUserToAddRows = False
        Me.dgvProgramme.AllowUserToDeleteRows = False
        Me.dgvProgramme.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvProgramme.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProgramme.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProgramme.Location = New System.Drawing.Point(0, 0)
        Me.dgvProgramme.MultiSelect = False
        Me.dgvProgramme.Name = "dgvProgramme"
        Me.dgvProgramme.RowHeadersVisible = False
        Me.dgvProgramme.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProgramme.Size = New System.Drawing.Size(490, 2)
        Me.dgvProgramme.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gbAuswahl)
        Me.Panel1.Controls.Add(Me.btnAbbrechen)
        Me.Panel1.Controls.Add(Me.btnWeiter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(490, 61)
        Me.Panel1.TabIndex = 10
        '
        'gbAuswahl
        '
        Me.gbAuswahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbAuswahl.Controls.Add(Me.btnAlle)
        Me.gbAuswahl.Controls.Add(Me.btnAuto)
        Me.gbAuswahl.Controls.Add(Me.btnKeins)
        Me.gbAuswahl.Location = New System.Drawing.Point(4, 5)
        Me.gbAuswahl.Name = "gbAuswahl"
        Me.gbAuswahl.Size = New System.Drawing.Size(168, 50)
        Me.gbAuswahl.TabIndex = 15
        Me.gbAuswahl.TabStop = False
        Me.gbAuswahl.Text = "Auswahl"
        '
        'btnAlle
        '
        Me.btnAlle.BackColor = System.Drawing.Color.SteelBlue
        Me.btnAlle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlle.ForeColor = System.Drawing.Color.White
        Me.btnAlle.Location = New System.Drawing.Point(6, 16)
        Me.btnAlle.Name = "btnAlle"
        Me.btnAlle.Size = New System.Drawing.Size(50, 25)
        Me.btnAlle.TabIndex = 12
        Me.btnAlle.Text = "Alle"
        Me.btnAlle.UseVisualStyleBackColor = False
        '
        'btnAuto
        '
        Me.btnAuto.BackColor = System.Drawing.Color.SteelBlue
        Me.btnAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuto.ForeColor = System.Drawing.Color.White
        Me.btnAuto.Location = New System.Drawing.Point(112, 16)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(50, 25)
        Me.btnAuto.TabIndex = 14
        Me.btnAuto.Text = "Auto"
        Me.btnAuto.UseVisualStyleBackColor = False
        '
        'btnKeins
        '
        Me.btnKeins.BackColor = System.Drawing.Color.SteelBlue
        Me.btnKeins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKeins.ForeColor = System.Drawing.Color.White
        Me.btnKeins.Location = New System.Drawing.Point(59, 16)
        Me.btnKeins.Name = "btnKeins"
        Me.btnKeins.Size = New System.Drawing.Size(50, 25)
        Me.btnKeins.TabIndex = 13
        Me.btnKeins.Text = "Keins"
        Me.btnKeins.UseVisualStyleBackColor = False
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.BackColor = System.Drawing.Color.SteelBlue
        Me.btnAbbrechen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbbrechen.ForeColor = System.Drawing.Color.White
        Me.btnAbbrechen.Location = New System.Drawing.Point(393, 15)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(85, 34)
        Me.btnAbbrechen.TabIndex = 11
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = False
        '
        'btnWeiter
        '
        Me.btnWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWeiter.BackColor = System.Drawing.Color.SteelBlue
        Me.btnWeiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWeiter.ForeColor = System.Drawing.Color.White
        Me.btnWeiter.Location = New System.Drawing.Point(302, 15)
        Me.btnWeiter.Name = "btnWeiter"
        Me.btnWeiter.Size = New System.Drawing.Size(85, 34)
        Me.btnWeiter.TabIndex = 10
        Me.btnWeiter.Text = "Weiter"
        Me.btnWeiter.UseVisualStyleBackColor = False
        '
        'frmProgramme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(490, 63)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgvProgramme)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmProgramme"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update-Auswahl"
        CType(Me.dgvProgramme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.gbAuswahl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvProgramme As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents btnWeiter As Button
    Friend WithEvents gbAuswahl As GroupBox
    Friend WithEvents btnAlle As Button
    Friend WithEvents btnAuto As Button
    Friend WithEvents btnKeins As Button
End Class
