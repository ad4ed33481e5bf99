<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWait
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWait))
    Me.lblWaitFormTitel = New System.Windows.Forms.Label()
    Me.pbWaitForm = New System.Windows.Forms.PictureBox()
    Me.lblWaitForm = New System.Windows.Forms.Label()
    CType(Me.pbWaitForm, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblWaitFormTitel
    '
    Me.lblWaitFormTitel.AutoSize = True
    Me.lblWaitFormTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblWaitFormTitel.Location = New System.Drawing.Point(60, 12)
    Me.lblWaitFormTitel.Name = "lblWaitFormTitel"
    Me.lblWaitFormTitel.Size = New System.Drawing.Size(97, 18)
    Me.lblWaitFormTitel.TabIndex = 2
    Me.lblWaitFormTitel.Text = "Bitte warten"
    '
    'pbWaitForm
    '
    Me.pbWaitForm.Image = CType(resources.GetObject("pbWaitForm.Image"), System.Drawing.Image)
    Me.pbWaitForm.Location = New System.Drawing.Point(12, 12)
    Me.pbWaitForm.Name = "pbWaitForm"
    Me.pbWaitForm.Size = New System.Drawing.Size(32, 32)
    Me.pbWaitForm.TabIndex = 1
    Me.pbWaitForm.TabStop = False
    '
    'lblWaitForm
    '
    Me.lblWaitForm.AutoSize = True
    Me.lblWaitForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblWaitForm.Location = New System.Drawing.Point(60, 32)
    Me.lblWaitForm.Name = "lblWaitForm"
    Me.lblWaitForm.Size = New System.Drawing.Size(176, 15)
    Me.lblWaitForm.TabIndex = 0
    Me.lblWaitForm.Text = "Dateien werden geladen..."
    '
    'frmWait
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoSize = True
    Me.ClientSize = New System.Drawing.Size(270, 65)
    Me.ControlBox = False
    Me.Controls.Add(Me.lblWaitFormTitel)
    Me.Controls.Add(Me.pbWaitForm)
    Me.Controls.Add(Me.lblWaitForm)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Name = "frmWait"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.TopMost = True
    CType(Me.pbWaitForm, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents lblWaitFormTitel As Label
  Friend WithEvents pbWaitForm As PictureBox
  Friend WithEvents lblWaitForm As Label
End Class
