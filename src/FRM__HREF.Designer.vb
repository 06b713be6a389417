Partial Public Class FRM__HREF
   Inherits FRM__CHIL

   Public WithEvents lbPagine As System.Windows.Forms.Label
   Public WithEvents liPagine As SytaVan.NTSListBox
   Public WithEvents lbTesto As System.Windows.Forms.Label
   Public WithEvents edTesto As SytaVan.NTSTextBoxStr
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton

   Public Overridable Sub InitializeComponent()
      Me.lbPagine = New System.Windows.Forms.Label
      Me.liPagine = New SytaVan.NTSListBox
      Me.lbTesto = New System.Windows.Forms.Label
      Me.edTesto = New SytaVan.NTSTextBoxStr
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      CType(Me.liPagine, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.edTesto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'lbPagine
      '
      Me.lbPagine.AutoSize = True
      Me.lbPagine.Location = New System.Drawing.Point(12, 9)
      Me.lbPagine.Name = "lbPagine"
      Me.lbPagine.TabIndex = 0
      Me.lbPagine.Text = "Pagina da collegare"
      '
      'liPagine
      '
      Me.liPagine.Location = New System.Drawing.Point(12, 28)
      Me.liPagine.Name = "liPagine"
      Me.liPagine.Size = New System.Drawing.Size(316, 212)
      Me.liPagine.Sorted = True
      Me.liPagine.TabIndex = 1
      '
      'lbTesto
      '
      Me.lbTesto.AutoSize = True
      Me.lbTesto.Location = New System.Drawing.Point(12, 251)
      Me.lbTesto.Name = "lbTesto"
      Me.lbTesto.TabIndex = 2
      Me.lbTesto.Text = "Testo"
      '
      'edTesto
      '
      Me.edTesto.Location = New System.Drawing.Point(60, 248)
      Me.edTesto.Name = "edTesto"
      Me.edTesto.Size = New System.Drawing.Size(268, 20)
      Me.edTesto.TabIndex = 3
      '
      'cmdOk
      '
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(162, 278)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 4
      Me.cmdOk.Text = "Ok"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(248, 278)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 5
      Me.cmdAnnulla.Text = "Annulla"
      '
      'FRM__HREF
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(340, 312)
      Me.Controls.Add(Me.lbPagine)
      Me.Controls.Add(Me.liPagine)
      Me.Controls.Add(Me.lbTesto)
      Me.Controls.Add(Me.edTesto)
      Me.Controls.Add(Me.cmdOk)
      Me.Controls.Add(Me.cmdAnnulla)
      Me.AcceptButton = Me.cmdOk
      Me.CancelButton = Me.cmdAnnulla
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FRM__HREF"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Inserisci collegamento"
      CType(Me.liPagine, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.edTesto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()
   End Sub

End Class
