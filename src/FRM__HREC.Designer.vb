Partial Public Class FRM__HREC
   Inherits FRM__CHIL

   Public WithEvents lbBackup As System.Windows.Forms.Label
   Public WithEvents liBackup As SytaVan.NTSListBox
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton

   Public Overridable Sub InitializeComponent()
      Me.lbBackup = New System.Windows.Forms.Label
      Me.liBackup = New SytaVan.NTSListBox
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      CType(Me.liBackup, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'lbBackup
      '
      Me.lbBackup.AutoSize = True
      Me.lbBackup.Location = New System.Drawing.Point(12, 9)
      Me.lbBackup.Name = "lbBackup"
      Me.lbBackup.TabIndex = 0
      Me.lbBackup.Text = "Backup dell'argomento (dal più recente)"
      '
      'liBackup
      '
      Me.liBackup.Location = New System.Drawing.Point(12, 28)
      Me.liBackup.Name = "liBackup"
      Me.liBackup.Size = New System.Drawing.Size(296, 186)
      Me.liBackup.TabIndex = 1
      '
      'cmdOk
      '
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(142, 224)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 2
      Me.cmdOk.Text = "Ok"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(228, 224)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 3
      Me.cmdAnnulla.Text = "Annulla"
      '
      'FRM__HREC
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(320, 258)
      Me.Controls.Add(Me.lbBackup)
      Me.Controls.Add(Me.liBackup)
      Me.Controls.Add(Me.cmdOk)
      Me.Controls.Add(Me.cmdAnnulla)
      Me.AcceptButton = Me.cmdOk
      Me.CancelButton = Me.cmdAnnulla
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FRM__HREC"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Recupera argomento"
      CType(Me.liBackup, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()
   End Sub

End Class
