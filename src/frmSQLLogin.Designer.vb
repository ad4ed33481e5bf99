<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLLogin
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLLogin))
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.btnAbbrechen = New System.Windows.Forms.Button()
    Me.btnWeiter = New System.Windows.Forms.Button()
    Me.txtPasswort = New System.Windows.Forms.TextBox()
    Me.txtUser = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PictureBox1
    '
    Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(341, 12)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(50, 50)
    Me.PictureBox1.TabIndex = 16
    Me.PictureBox1.TabStop = False
    '
    'btnAbbrechen
    '
    Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAbbrechen.BackColor = System.Drawing.Color.SteelBlue
    Me.btnAbbrechen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnAbbrechen.ForeColor = System.Drawing.Color.White
    Me.btnAbbrechen.Location = New System.Drawing.Point(306, 148)
    Me.btnAbbrechen.Name = "btnAbbrechen"
    Me.btnAbbrechen.Size = New System.Drawing.Size(85, 34)
    Me.btnAbbrechen.TabIndex = 15
    Me.btnAbbrechen.Text = "Abbrechen"
    Me.btnAbbrechen.UseVisualStyleBackColor = False
    '
    'btnWeiter
    '
    Me.btnWeiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnWeiter.BackColor = System.Drawing.Color.SteelBlue
    Me.btnWeiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnWeiter.ForeColor = System.Drawing.Color.White
    Me.btnWeiter.Location = New System.Drawing.Point(215, 148)
    Me.btnWeiter.Name = "btnWeiter"
    Me.btnWeiter.Size = New System.Drawing.Size(85, 34)
    Me.btnWeiter.TabIndex = 14
    Me.btnWeiter.Text = "Weiter"
    Me.btnWeiter.UseVisualStyleBackColor = False
    '
    'txtPasswort
    '
    Me.txtPasswort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtPasswort.Location = New System.Drawing.Point(117, 108)
    Me.txtPasswort.Name = "txtPasswort"
    Me.txtPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.txtPasswort.Size = New System.Drawing.Size(274, 20)
    Me.txtPasswort.TabIndex = 13
    '
    'txtUser
    '
    Me.txtUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtUser.Location = New System.Drawing.Point(117, 73)
    Me.txtUser.Name = "txtUser"
    Me.txtUser.Size = New System.Drawing.Size(274, 20)
    Me.txtUser.TabIndex = 12
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(12, 109)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(66, 16)
    Me.Label2.TabIndex = 11
    Me.Label2.Text = "Passwort:"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(12, 74)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(99, 16)
    Me.Label1.TabIndex = 10
    Me.Label1.Text = "Anmeldename:"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(12, 12)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(230, 30)
    Me.Label3.TabIndex = 17
    Me.Label3.Text = "Bitte füllen Sie folgende Maske mit Ihren " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SQL-Datenbank-Anmeldedaten aus."
    '
    'frmSQLLogin
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(403, 194)
    Me.ControlBox = False
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.btnAbbrechen)
    Me.Controls.Add(Me.btnWeiter)
    Me.Controls.Add(Me.txtPasswort)
    Me.Controls.Add(Me.txtUser)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MinimumSize = New System.Drawing.Size(419, 232)
    Me.Name = "frmSQLLogin"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "SQL-Login"
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents PictureBox1 As PictureBox
  Friend WithEvents btnAbbrechen As Button
  Friend WithEvents btnWeiter As Button
  Friend WithEvents txtPasswort As TextBox
  Friend WithEvents txtUser As TextBox
  Friend WithEvents Label2 As Label
  Friend WithEvents Label1 As Label
  Friend WithEvents Label3 As Label
End Class
