Partial Public Class FRM__PRIN
   Inherits FRM__CHIL

   Public WithEvents pnBottom As SytaVan.NTSPanel
   Public WithEvents cmdOk As SytaVan.NTSButton
   Public WithEvents cmdAnnulla As SytaVan.NTSButton
   Public WithEvents WebBrows As SytaVan.NTSWebBrowser

   Public Overridable Sub InitializeComponent()
      Me.pnBottom = New SytaVan.NTSPanel
      Me.cmdOk = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      Me.WebBrows = New SytaVan.NTSWebBrowser
      CType(Me.pnBottom, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnBottom.SuspendLayout()
      Me.SuspendLayout()
      '
      'pnBottom
      '
      Me.pnBottom.Controls.Add(Me.cmdOk)
      Me.pnBottom.Controls.Add(Me.cmdAnnulla)
      Me.pnBottom.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.pnBottom.Name = "pnBottom"
      Me.pnBottom.Size = New System.Drawing.Size(640, 36)
      Me.pnBottom.TabIndex = 1
      '
      'cmdOk
      '
      Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdOk.ImageText = ""
      Me.cmdOk.Location = New System.Drawing.Point(466, 6)
      Me.cmdOk.Name = "cmdOk"
      Me.cmdOk.NTSContextMenu = Nothing
      Me.cmdOk.Size = New System.Drawing.Size(80, 24)
      Me.cmdOk.TabIndex = 0
      Me.cmdOk.Text = "Stampa"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(552, 6)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(80, 24)
      Me.cmdAnnulla.TabIndex = 1
      Me.cmdAnnulla.Text = "Chiudi"
      '
      'WebBrows
      '
      Me.WebBrows.Dock = System.Windows.Forms.DockStyle.Fill
      Me.WebBrows.Name = "WebBrows"
      Me.WebBrows.TabIndex = 0
      '
      'FRM__PRIN
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(640, 480)
      Me.Controls.Add(Me.WebBrows)
      Me.Controls.Add(Me.pnBottom)
      Me.CancelButton = Me.cmdAnnulla
      Me.MinimizeBox = False
      Me.Name = "FRM__PRIN"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Stampa argomento"
      CType(Me.pnBottom, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnBottom.ResumeLayout(False)
      Me.ResumeLayout(False)
   End Sub

End Class
