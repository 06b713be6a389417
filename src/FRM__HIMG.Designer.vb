Partial Public Class FRM__HIMG
   Inherits FRM__CHIL

   Public WithEvents lbImmagini As System.Windows.Forms.Label
   Public WithEvents liImmagini As SytaVan.NTSListBox
   Public WithEvents picAnteprima As System.Windows.Forms.PictureBox
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton

   Public Overridable Sub InitializeComponent()
      Me.lbImmagini = New System.Windows.Forms.Label
      Me.liImmagini = New SytaVan.NTSListBox
      Me.picAnteprima = New System.Windows.Forms.PictureBox
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      CType(Me.liImmagini, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.picAnteprima, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'lbImmagini
      '
      Me.lbImmagini.AutoSize = True
      Me.lbImmagini.Location = New System.Drawing.Point(12, 9)
      Me.lbImmagini.Name = "lbImmagini"
      Me.lbImmagini.TabIndex = 0
      Me.lbImmagini.Text = "Immagini della guida"
      '
      'liImmagini
      '
      Me.liImmagini.Location = New System.Drawing.Point(12, 28)
      Me.liImmagini.Name = "liImmagini"
      Me.liImmagini.Size = New System.Drawing.Size(200, 238)
      Me.liImmagini.Sorted = True
      Me.liImmagini.TabIndex = 1
      '
      'picAnteprima
      '
      Me.picAnteprima.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.picAnteprima.Location = New System.Drawing.Point(222, 28)
      Me.picAnteprima.Name = "picAnteprima"
      Me.picAnteprima.Size = New System.Drawing.Size(266, 238)
      Me.picAnteprima.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
      Me.picAnteprima.TabIndex = 2
      Me.picAnteprima.TabStop = False
      '
      'cmdOk
      '
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(322, 276)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 3
      Me.cmdOk.Text = "Ok"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(408, 276)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 4
      Me.cmdAnnulla.Text = "Annulla"
      '
      'FRM__HIMG
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(500, 310)
      Me.Controls.Add(Me.lbImmagini)
      Me.Controls.Add(Me.liImmagini)
      Me.Controls.Add(Me.picAnteprima)
      Me.Controls.Add(Me.cmdOk)
      Me.Controls.Add(Me.cmdAnnulla)
      Me.AcceptButton = Me.cmdOk
      Me.CancelButton = Me.cmdAnnulla
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "FRM__HIMG"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Inserisci immagine"
      CType(Me.liImmagini, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.picAnteprima, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()
   End Sub

End Class
