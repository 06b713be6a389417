Partial Public Class FRM__HELO
   Inherits FRM__CHIL

   Public WithEvents lbOpzione As System.Windows.Forms.Label
   Public WithEvents edOpzione As SytaVan.NTSTextBoxStr
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton

   Public Overridable Sub InitializeComponent()
      Me.lbOpzione = New System.Windows.Forms.Label
      Me.edOpzione = New SytaVan.NTSTextBoxStr
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      CType(Me.edOpzione.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'lbOpzione
      '
      Me.lbOpzione.AutoSize = True
      Me.lbOpzione.Location = New System.Drawing.Point(12, 15)
      Me.lbOpzione.Name = "lbOpzione"
      Me.lbOpzione.TabIndex = 0
      Me.lbOpzione.Text = "Opzione"
      '
      'edOpzione
      '
      Me.edOpzione.Location = New System.Drawing.Point(70, 12)
      Me.edOpzione.Name = "edOpzione"
      Me.edOpzione.Size = New System.Drawing.Size(220, 20)
      Me.edOpzione.TabIndex = 1
      '
      'cmdOk
      '
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(124, 44)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 2
      Me.cmdOk.Text = "Ok"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(210, 44)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 3
      Me.cmdAnnulla.Text = "Annulla"
      '
      'FRM__HELO
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(302, 78)
      Me.Controls.Add(Me.lbOpzione)
      Me.Controls.Add(Me.edOpzione)
      Me.Controls.Add(Me.cmdOk)
      Me.Controls.Add(Me.cmdAnnulla)
      Me.AcceptButton = Me.cmdOk
      Me.CancelButton = Me.cmdAnnulla
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FRM__HELO"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Inserisci opzione"
      CType(Me.edOpzione.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()
   End Sub

End Class
