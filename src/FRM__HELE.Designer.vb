Partial Public Class FRM__HELE
   Inherits FRM__CHIL

   Public WithEvents grTipo As System.Windows.Forms.GroupBox
   Public WithEvents optPuntato As System.Windows.Forms.RadioButton
   Public WithEvents optNumerato As System.Windows.Forms.RadioButton
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton

   Public Overridable Sub InitializeComponent()
      Me.grTipo = New System.Windows.Forms.GroupBox
      Me.optPuntato = New System.Windows.Forms.RadioButton
      Me.optNumerato = New System.Windows.Forms.RadioButton
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      Me.grTipo.SuspendLayout()
      Me.SuspendLayout()
      '
      'grTipo
      '
      Me.grTipo.Controls.Add(Me.optPuntato)
      Me.grTipo.Controls.Add(Me.optNumerato)
      Me.grTipo.Location = New System.Drawing.Point(12, 9)
      Me.grTipo.Name = "grTipo"
      Me.grTipo.Size = New System.Drawing.Size(210, 74)
      Me.grTipo.TabIndex = 0
      Me.grTipo.TabStop = False
      Me.grTipo.Text = "Tipo di elenco"
      '
      'optPuntato
      '
      Me.optPuntato.Checked = True
      Me.optPuntato.Location = New System.Drawing.Point(12, 20)
      Me.optPuntato.Name = "optPuntato"
      Me.optPuntato.Size = New System.Drawing.Size(180, 20)
      Me.optPuntato.TabIndex = 0
      Me.optPuntato.TabStop = True
      Me.optPuntato.Text = "Elenco puntato"
      '
      'optNumerato
      '
      Me.optNumerato.Location = New System.Drawing.Point(12, 44)
      Me.optNumerato.Name = "optNumerato"
      Me.optNumerato.Size = New System.Drawing.Size(180, 20)
      Me.optNumerato.TabIndex = 1
      Me.optNumerato.Text = "Elenco numerato"
      '
      'cmdOk
      '
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(56, 92)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 1
      Me.cmdOk.Text = "Ok"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(142, 92)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 2
      Me.cmdAnnulla.Text = "Annulla"
      '
      'FRM__HELE
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(234, 126)
      Me.Controls.Add(Me.grTipo)
      Me.Controls.Add(Me.cmdOk)
      Me.Controls.Add(Me.cmdAnnulla)
      Me.AcceptButton = Me.cmdOk
      Me.CancelButton = Me.cmdAnnulla
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FRM__HELE"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Inserisci elenco"
      Me.grTipo.ResumeLayout(False)
      Me.ResumeLayout(False)
   End Sub

End Class
