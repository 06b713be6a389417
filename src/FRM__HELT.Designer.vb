Partial Public Class FRM__HELT
   Inherits FRM__CHIL

   Public WithEvents lbRighe As System.Windows.Forms.Label
   Public WithEvents edRighe As System.Windows.Forms.NumericUpDown
   Public WithEvents lbColonne As System.Windows.Forms.Label
   Public WithEvents edColonne As System.Windows.Forms.NumericUpDown
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton

   Public Overridable Sub InitializeComponent()
      Me.lbRighe = New System.Windows.Forms.Label
      Me.edRighe = New System.Windows.Forms.NumericUpDown
      Me.lbColonne = New System.Windows.Forms.Label
      Me.edColonne = New System.Windows.Forms.NumericUpDown
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      CType(Me.edRighe, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.edColonne, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'lbRighe
      '
      Me.lbRighe.AutoSize = True
      Me.lbRighe.Location = New System.Drawing.Point(12, 15)
      Me.lbRighe.Name = "lbRighe"
      Me.lbRighe.TabIndex = 0
      Me.lbRighe.Text = "Righe"
      '
      'edRighe
      '
      Me.edRighe.Location = New System.Drawing.Point(100, 12)
      Me.edRighe.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
      Me.edRighe.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
      Me.edRighe.Name = "edRighe"
      Me.edRighe.Size = New System.Drawing.Size(60, 20)
      Me.edRighe.TabIndex = 1
      Me.edRighe.Value = New Decimal(New Integer() {2, 0, 0, 0})
      '
      'lbColonne
      '
      Me.lbColonne.AutoSize = True
      Me.lbColonne.Location = New System.Drawing.Point(12, 43)
      Me.lbColonne.Name = "lbColonne"
      Me.lbColonne.TabIndex = 2
      Me.lbColonne.Text = "Colonne"
      '
      'edColonne
      '
      Me.edColonne.Location = New System.Drawing.Point(100, 40)
      Me.edColonne.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
      Me.edColonne.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
      Me.edColonne.Name = "edColonne"
      Me.edColonne.Size = New System.Drawing.Size(60, 20)
      Me.edColonne.TabIndex = 3
      Me.edColonne.Value = New Decimal(New Integer() {2, 0, 0, 0})
      '
      'cmdOk
      '
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(14, 74)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 4
      Me.cmdOk.Text = "Ok"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(100, 74)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 5
      Me.cmdAnnulla.Text = "Annulla"
      '
      'FRM__HELT
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(194, 108)
      Me.Controls.Add(Me.lbRighe)
      Me.Controls.Add(Me.edRighe)
      Me.Controls.Add(Me.lbColonne)
      Me.Controls.Add(Me.edColonne)
      Me.Controls.Add(Me.cmdOk)
      Me.Controls.Add(Me.cmdAnnulla)
      Me.AcceptButton = Me.cmdOk
      Me.CancelButton = Me.cmdAnnulla
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FRM__HELT"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Inserisci tabella"
      CType(Me.edRighe, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.edColonne, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()
   End Sub

End Class
