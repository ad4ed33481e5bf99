<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownload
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDownload))
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDatei = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSpeicherort = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblBitteWarten = New System.Windows.Forms.Label()
        Me.lblDateiwirdgeladen = New System.Windows.Forms.Label()
        Me.timDownload = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblDZcapt = New System.Windows.Forms.Label()
        Me.lblDownloadzeit = New System.Windows.Forms.Label()
        Me.lblGeschcapt = New System.Windows.Forms.Label()
        Me.lblGeschwindigkeit = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.BackColor = System.Drawing.Color.SteelBlue
        Me.btnAbbrechen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbbrechen.ForeColor = System.Drawing.Color.White
        Me.btnAbbrechen.Location = New System.Drawing.Point(303, 218)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(85, 34)
        Me.btnAbbrechen.TabIndex = 1
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Zieldatei:"
        '
        'lblDatei
        '
        Me.lblDatei.Location = New System.Drawing.Point(12, 72)
        Me.lblDatei.Name = "lblDatei"
        Me.lblDatei.Size = New System.Drawing.Size(376, 14)
        Me.lblDatei.TabIndex = 3
        Me.lblDatei.Text = "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Speicherort:"
        '
        'lblSpeicherort
        '
        Me.lblSpeicherort.Location = New System.Drawing.Point(12, 116)
        Me.lblSpeicherort.Name = "lblSpeicherort"
        Me.lblSpeicherort.Size = New System.Drawing.Size(376, 26)
        Me.lblSpeicherort.TabIndex = 5
        Me.lblSpeicherort.Text = "."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.BackColor = System.Drawing.Color.Azure
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 189)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(376, 23)
        Me.ProgressBar1.TabIndex = 6
        '
        'lblBitteWarten
        '
        Me.lblBitteWarten.AutoSize = True
        Me.lblBitteWarten.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBitteWarten.Location = New System.Drawing.Point(9, 9)
        Me.lblBitteWarten.Name = "lblBitteWarten"
        Me.lblBitteWarten.Size = New System.Drawing.Size(102, 18)
        Me.lblBitteWarten.TabIndex = 7
        Me.lblBitteWarten.Text = "Bitte warten,"
        '
        'lblDateiwirdgeladen
        '
        Me.lblDateiwirdgeladen.AutoSize = True
        Me.lblDateiwirdgeladen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateiwirdgeladen.Location = New System.Drawing.Point(9, 27)
        Me.lblDateiwirdgeladen.Name = "lblDateiwirdgeladen"
        Me.lblDateiwirdgeladen.Size = New System.Drawing.Size(208, 18)
        Me.lblDateiwirdgeladen.TabIndex = 8
        Me.lblDateiwirdgeladen.Text = "Datei wird heruntergeladen"
        '
        'timDownload
        '
        Me.timDownload.Enabled = True
        Me.timDownload.Interval = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(338, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 50)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'lblDZcapt
        '
        Me.lblDZcapt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDZcapt.AutoSize = True
        Me.lblDZcapt.Location = New System.Drawing.Point(9, 156)
        Me.lblDZcapt.Name = "lblDZcapt"
        Me.lblDZcapt.Size = New System.Drawing.Size(176, 13)
        Me.lblDZcapt.TabIndex = 10
        Me.lblDZcapt.Text = "Die Restliche Downloadzeit beträgt:"
        '
        'lblDownloadzeit
        '
        Me.lblDownloadzeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDownloadzeit.Location = New System.Drawing.Point(12, 172)
        Me.lblDownloadzeit.Name = "lblDownloadzeit"
        Me.lblDownloadzeit.Size = New System.Drawing.Size(286, 14)
        Me.lblDownloadzeit.TabIndex = 11
        Me.lblDownloadzeit.Text = "."
        Me.lblDownloadzeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGeschcapt
        '
        Me.lblGeschcapt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGeschcapt.AutoSize = True
        Me.lblGeschcapt.Location = New System.Drawing.Point(300, 156)
        Me.lblGeschcapt.Name = "lblGeschcapt"
        Me.lblGeschcapt.Size = New System.Drawing.Size(88, 13)
        Me.lblGeschcapt.TabIndex = 12
        Me.lblGeschcapt.Text = "Geschwindigkeit:"
        '
        'lblGeschwindigkeit
        '
        Me.lblGeschwindigkeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGeschwindigkeit.Location = New System.Drawing.Point(304, 172)
        Me.lblGeschwindigkeit.Name = "lblGeschwindigkeit"
        Me.lblGeschwindigkeit.Size = New System.Drawing.Size(84, 13)
        Me.lblGeschwindigkeit.TabIndex = 13
        Me.lblGeschwindigkeit.Text = "."
        Me.lblGeschwindigkeit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(12, 215)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(286, 14)
        Me.lblStatus.TabIndex = 14
        Me.lblStatus.Text = "."
        '
        'frmDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblGeschwindigkeit)
        Me.Controls.Add(Me.lblGeschcapt)
        Me.Controls.Add(Me.lblDownloadzeit)
        Me.Controls.Add(Me.lblDZcapt)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblDateiwirdgeladen)
        Me.Controls.Add(Me.lblBitteWarten)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblSpeicherort)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblDatei)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lblDatei As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblSpeicherort As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents lblBitteWarten As Label
    Friend WithEvents lblDateiwirdgeladen As Label
    Friend WithEvents timDownload As Timer
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblDZcapt As Label
    Friend WithEvents lblDownloadzeit As Label
    Friend WithEvents lblGeschcapt As Label
    Friend WithEvents lblGeschwindigkeit As Label
    Friend WithEvents lblStatus As Label
End Class
