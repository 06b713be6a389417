Imports System.ComponentModel
Imports System.IO.FileSystemInfo

Imports SytaVan.CLN__STD
Imports SytaVan.CLNFUNZ


Partial Public Class FRM__HELP
   Inherits FRM__CHIL

   Public Overridable Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM__HELP))
      Me.pnTop = New SytaVan.NTSPanel
      Me.cmdEditorNTS = New SytaVan.NTSButton
      Me.lbAvviso = New System.Windows.Forms.Label
      Me.cbTipo = New SytaVan.NTSComboBox
      Me.cmdFind = New SytaVan.NTSButton
      Me.cmdAppunti = New SytaVan.NTSButton
      Me.cmdShowHideSummary = New SytaVan.NTSButton
      Me.cmdPrintArgomento = New SytaVan.NTSButton
      Me.cmdPrint = New SytaVan.NTSButton
      Me.cmdHome = New SytaVan.NTSButton
      Me.cmdSuc = New SytaVan.NTSButton
      Me.cmdPrec = New SytaVan.NTSButton
      Me.tsHelp = New SytaVan.NTSTabControl
      Me.TabPageFile0 = New SytaVan.NTSTabPage
      Me.pnContenutoDown = New SytaVan.NTSPanel
      Me.cmdOpenPdf = New SytaVan.NTSButton
      Me.cmdRimuoviPDF = New SytaVan.NTSButton
      Me.cmdSfogliaPdf = New SytaVan.NTSButton
      Me.trPDF = New SytaVan.NTSTreeView
      Me.TabPage0 = New SytaVan.NTSTabPage
      Me.pnContenuto = New SytaVan.NTSPanel
      Me.pnContenutoUp = New SytaVan.NTSPanel
      Me.trContenuto = New SytaVan.NTSTreeView
      Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
      Me.cmdComprimi = New SytaVan.NTSButton
      Me.TabPage2 = New SytaVan.NTSTabPage
      Me.pnCerca = New SytaVan.NTSPanel
      Me.lsbProposta = New SytaVan.NTSListBox
      Me.cmdCerca = New SytaVan.NTSButton
      Me.ckTitoli = New SytaVan.NTSCheckBox
      Me.edTrova = New SytaVan.NTSTextBoxStr
      Me.liTrova = New SytaVan.NTSListBox
      Me.TabPage1 = New SytaVan.NTSTabPage
      Me.pnCronologia = New SytaVan.NTSPanel
      Me.cmdCancellaCronologia = New SytaVan.NTSButton
      Me.trCronologia = New SytaVan.NTSTreeView
      Me.cmdComprimiCronologia = New SytaVan.NTSButton
      Me.tsView = New SytaVan.NTSTabControl
      Me.TabPageView0 = New SytaVan.NTSTabPage
      Me.pnWebFill = New SytaVan.NTSPanel
      Me.WebBrows = New SytaVan.NTSWebBrowser
      Me.TabPageView1 = New SytaVan.NTSTabPage
      Me.pnAggURL = New SytaVan.NTSPanel
      Me.WebBrowsAgg = New SytaVan.NTSWebBrowser
      Me.cmdDelURL = New SytaVan.NTSButton
      Me.pnEdit = New SytaVan.NTSPanel
      Me.lbPage = New System.Windows.Forms.Label
      Me.cmdBookmark = New SytaVan.NTSButton
      Me.ckItalic = New SytaVan.NTSCheckBox
      Me.ckUnderline = New SytaVan.NTSCheckBox
      Me.ckBold = New SytaVan.NTSCheckBox
      Me.cmdConfig = New SytaVan.NTSButton
      Me.cmdRecuperaHTML = New SytaVan.NTSButton
      Me.cmdEditor = New SytaVan.NTSButton
      Me.cbFontDim = New SytaVan.NTSComboBox
      Me.cbFont = New SytaVan.NTSComboBox
      Me.cmdInsTabe = New SytaVan.NTSButton
      Me.cmdListaNum = New SytaVan.NTSButton
      Me.cmdAcapo = New SytaVan.NTSButton
      Me.cmdLista = New SytaVan.NTSButton
      Me.cmdControlli = New SytaVan.NTSButton
      Me.cmdImage = New SytaVan.NTSButton
      Me.cmdEndEdit = New SytaVan.NTSButton
      Me.cmdLink = New SytaVan.NTSButton
      Me.cmdAnnulla = New SytaVan.NTSButton
      Me.cmdSave = New SytaVan.NTSButton
      Me.NtsSplitter1 = New SytaVan.NTSSplitter
      Me.tmTimer = New System.Windows.Forms.Timer(Me.components)
      Me.pnLeft = New SytaVan.NTSPanel
      Me.pnRight = New SytaVan.NTSPanel
      Me.tsAppunti = New SytaVan.NTSTabControl
      Me.TabPageAppunti0 = New SytaVan.NTSTabPage
      Me.pnAppunti = New SytaVan.NTSPanel
      Me.edAppunti = New SytaVan.NTSMemoBox
      Me.NtsSplitter3 = New SytaVan.NTSSplitter
      Me.pnFill = New SytaVan.NTSPanel
      Me.lbFindInPage = New System.Windows.Forms.Label
      CType(Me.dttSmartArt, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.pnTop, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnTop.SuspendLayout()
      CType(Me.cbTipo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tsHelp, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.tsHelp.SuspendLayout()
      Me.TabPageFile0.SuspendLayout()
      CType(Me.pnContenutoDown, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnContenutoDown.SuspendLayout()
      Me.TabPage0.SuspendLayout()
      CType(Me.pnContenuto, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnContenuto.SuspendLayout()
      CType(Me.pnContenutoUp, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnContenutoUp.SuspendLayout()
      Me.TabPage2.SuspendLayout()
      CType(Me.pnCerca, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnCerca.SuspendLayout()
      CType(Me.lsbProposta, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ckTitoli.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.edTrova.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.liTrova, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.TabPage1.SuspendLayout()
      CType(Me.pnCronologia, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnCronologia.SuspendLayout()
      CType(Me.tsView, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.tsView.SuspendLayout()
      Me.TabPageView0.SuspendLayout()
      CType(Me.pnWebFill, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnWebFill.SuspendLayout()
      Me.TabPageView1.SuspendLayout()
      CType(Me.pnAggURL, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnAggURL.SuspendLayout()
      CType(Me.pnEdit, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnEdit.SuspendLayout()
      CType(Me.ckItalic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ckUnderline.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ckBold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.cbFontDim.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.cbFont.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.pnLeft, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnLeft.SuspendLayout()
      CType(Me.pnRight, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnRight.SuspendLayout()
      CType(Me.tsAppunti, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.tsAppunti.SuspendLayout()
      Me.TabPageAppunti0.SuspendLayout()
      CType(Me.pnAppunti, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnAppunti.SuspendLayout()
      CType(Me.edAppunti.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.pnFill, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnFill.SuspendLayout()
      Me.SuspendLayout()
      '
      'frmPopup
      '
      Me.frmPopup.Appearance.BackColor = System.Drawing.SystemColors.Info
      Me.frmPopup.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
      Me.frmPopup.Appearance.Options.UseBackColor = True
      Me.frmPopup.Appearance.Options.UseImage = True
      '
      'frmAuto
      '
      Me.frmAuto.Appearance.BackColor = System.Drawing.Color.Black
      Me.frmAuto.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
      Me.frmAuto.Appearance.Options.UseBackColor = True
      Me.frmAuto.Appearance.Options.UseImage = True
      '
      'pnTop
      '
      Me.pnTop.AllowDrop = True
      Me.pnTop.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnTop.Appearance.Options.UseBackColor = True
      Me.pnTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnTop.Controls.Add(Me.cmdEditorNTS)
      Me.pnTop.Controls.Add(Me.lbAvviso)
      Me.pnTop.Controls.Add(Me.cbTipo)
      Me.pnTop.Controls.Add(Me.cmdFind)
      Me.pnTop.Controls.Add(Me.cmdAppunti)
      Me.pnTop.Controls.Add(Me.cmdShowHideSummary)
      Me.pnTop.Controls.Add(Me.cmdPrintArgomento)
      Me.pnTop.Controls.Add(Me.cmdPrint)
      Me.pnTop.Controls.Add(Me.cmdHome)
      Me.pnTop.Controls.Add(Me.cmdSuc)
      Me.pnTop.Controls.Add(Me.cmdPrec)
      Me.pnTop.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnTop.Dock = System.Windows.Forms.DockStyle.Top
      Me.pnTop.Location = New System.Drawing.Point(0, 0)
      Me.pnTop.Name = "pnTop"
      Me.pnTop.NTSActiveTrasparency = True
      Me.pnTop.Size = New System.Drawing.Size(896, 37)
      Me.pnTop.TabIndex = 2
      '
      'cmdEditorNTS
      '
      Me.cmdEditorNTS.Image = CType(resources.GetObject("cmdEditorSOLNONEX.Image"), System.Drawing.Image)
      Me.cmdEditorNTS.ImageText = ""
      Me.cmdEditorNTS.Location = New System.Drawing.Point(330, 1)
      Me.cmdEditorNTS.Name = "cmdEditorSOLNONEX"
      Me.cmdEditorNTS.NTSContextMenu = Nothing
      Me.cmdEditorNTS.Size = New System.Drawing.Size(84, 35)
      Me.cmdEditorNTS.TabIndex = 18
      Me.cmdEditorNTS.TabStop = False
      Me.cmdEditorNTS.Text = "Edit"
      Me.cmdEditorNTS.Visible = False
      '
      'lbAvviso
      '
      Me.lbAvviso.AutoSize = True
      Me.lbAvviso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lbAvviso.ForeColor = System.Drawing.Color.Red
      Me.lbAvviso.Location = New System.Drawing.Point(425, 12)
      Me.lbAvviso.Name = "lbAvviso"
      Me.lbAvviso.Size = New System.Drawing.Size(158, 13)
      Me.lbAvviso.TabIndex = 17
      Me.lbAvviso.Text = "Creazione indice in corso ..."
      '
      'cbTipo
      '
      Me.cbTipo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cbTipo.Cursor = System.Windows.Forms.Cursors.Default
      Me.cbTipo.DataSource = Nothing
      Me.cbTipo.DisplayMember = ""
      Me.cbTipo.Location = New System.Drawing.Point(801, 9)
      Me.cbTipo.Name = "cbTipo"
      Me.cbTipo.NTSDbField = ""
      Me.cbTipo.Properties.AutoHeight = False
      Me.cbTipo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
      Me.cbTipo.Properties.DropDownRows = 30
      Me.cbTipo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
      Me.cbTipo.SelectedValue = ""
      Me.cbTipo.Size = New System.Drawing.Size(92, 20)
      Me.cbTipo.TabIndex = 7
      Me.cbTipo.ValueMember = ""
      '
      'cmdFind
      '
      Me.cmdFind.Image = CType(resources.GetObject("cmdFind.Image"), System.Drawing.Image)
      Me.cmdFind.ImageText = ""
      Me.cmdFind.Location = New System.Drawing.Point(117, 1)
      Me.cmdFind.Name = "cmdFind"
      Me.cmdFind.NTSContextMenu = Nothing
      Me.cmdFind.Size = New System.Drawing.Size(35, 35)
      Me.cmdFind.TabIndex = 4
      Me.cmdFind.TabStop = False
      Me.cmdFind.ToolTip = "Cerca"
      '
      'cmdAppunti
      '
      Me.cmdAppunti.Image = CType(resources.GetObject("cmdAppunti.Image"), System.Drawing.Image)
      Me.cmdAppunti.ImageText = ""
      Me.cmdAppunti.Location = New System.Drawing.Point(269, 1)
      Me.cmdAppunti.Name = "cmdAppunti"
      Me.cmdAppunti.NTSContextMenu = Nothing
      Me.cmdAppunti.Size = New System.Drawing.Size(35, 35)
      Me.cmdAppunti.TabIndex = 4
      Me.cmdAppunti.TabStop = False
      Me.cmdAppunti.ToolTip = "Mostra/nascondi appunti"
      '
      'cmdShowHideSummary
      '
      Me.cmdShowHideSummary.Image = CType(resources.GetObject("cmdShowHideSummary.Image"), System.Drawing.Image)
      Me.cmdShowHideSummary.ImageText = ""
      Me.cmdShowHideSummary.Location = New System.Drawing.Point(231, 1)
      Me.cmdShowHideSummary.Name = "cmdShowHideSummary"
      Me.cmdShowHideSummary.NTSContextMenu = Nothing
      Me.cmdShowHideSummary.Size = New System.Drawing.Size(35, 35)
      Me.cmdShowHideSummary.TabIndex = 4
      Me.cmdShowHideSummary.TabStop = False
      Me.cmdShowHideSummary.ToolTip = "Mostra/nascondi sommario"
      '
      'cmdPrintArgomento
      '
      Me.cmdPrintArgomento.Image = CType(resources.GetObject("cmdPrintArgomento.Image"), System.Drawing.Image)
      Me.cmdPrintArgomento.ImageText = ""
      Me.cmdPrintArgomento.Location = New System.Drawing.Point(193, 1)
      Me.cmdPrintArgomento.Name = "cmdPrintArgomento"
      Me.cmdPrintArgomento.NTSContextMenu = Nothing
      Me.cmdPrintArgomento.Size = New System.Drawing.Size(35, 35)
      Me.cmdPrintArgomento.TabIndex = 4
      Me.cmdPrintArgomento.TabStop = False
      Me.cmdPrintArgomento.ToolTip = "Stampa argomenti - Permette di stampare l'argomento corrente ed i relativi sottoa" & _
          "rgomenti"
      '
      'cmdPrint
      '
      Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
      Me.cmdPrint.ImageText = ""
      Me.cmdPrint.Location = New System.Drawing.Point(155, 1)
      Me.cmdPrint.Name = "cmdPrint"
      Me.cmdPrint.NTSContextMenu = Nothing
      Me.cmdPrint.Size = New System.Drawing.Size(35, 35)
      Me.cmdPrint.TabIndex = 4
      Me.cmdPrint.TabStop = False
      Me.cmdPrint.ToolTip = "Stampa - Lancia la stampa dell'argomento attualmente visualizzato in finestra"
      '
      'cmdHome
      '
      Me.cmdHome.Image = CType(resources.GetObject("cmdHome.Image"), System.Drawing.Image)
      Me.cmdHome.ImageText = ""
      Me.cmdHome.Location = New System.Drawing.Point(3, 1)
      Me.cmdHome.Name = "cmdHome"
      Me.cmdHome.NTSContextMenu = Nothing
      Me.cmdHome.Size = New System.Drawing.Size(35, 35)
      Me.cmdHome.TabIndex = 2
      Me.cmdHome.TabStop = False
      Me.cmdHome.ToolTip = "Homepage"
      '
      'cmdSuc
      '
      Me.cmdSuc.Image = CType(resources.GetObject("cmdSuc.Image"), System.Drawing.Image)
      Me.cmdSuc.ImageText = ""
      Me.cmdSuc.Location = New System.Drawing.Point(79, 1)
      Me.cmdSuc.Name = "cmdSuc"
      Me.cmdSuc.NTSContextMenu = Nothing
      Me.cmdSuc.Size = New System.Drawing.Size(35, 35)
      Me.cmdSuc.TabIndex = 1
      Me.cmdSuc.TabStop = False
      Me.cmdSuc.ToolTip = "Successivo"
      '
      'cmdPrec
      '
      Me.cmdPrec.Image = CType(resources.GetObject("cmdPrec.Image"), System.Drawing.Image)
      Me.cmdPrec.ImageText = ""
      Me.cmdPrec.Location = New System.Drawing.Point(41, 1)
      Me.cmdPrec.Name = "cmdPrec"
      Me.cmdPrec.NTSContextMenu = Nothing
      Me.cmdPrec.Size = New System.Drawing.Size(35, 35)
      Me.cmdPrec.TabIndex = 0
      Me.cmdPrec.TabStop = False
      Me.cmdPrec.ToolTip = "Precedente"
      '
      'tsHelp
      '
      Me.tsHelp.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tsHelp.Location = New System.Drawing.Point(0, 0)
      Me.tsHelp.MinimumSize = New System.Drawing.Size(0, 150)
      Me.tsHelp.Name = "tsHelp"
      Me.tsHelp.SelectedTabPage = Me.TabPageFile0
      Me.tsHelp.Size = New System.Drawing.Size(224, 406)
      Me.tsHelp.TabIndex = 8
      Me.tsHelp.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPage0, Me.TabPage2, Me.TabPage1, Me.TabPageFile0})
      '
      'TabPageFile0
      '
      Me.TabPageFile0.AllowDrop = True
      Me.TabPageFile0.Controls.Add(Me.pnContenutoDown)
      Me.TabPageFile0.Enable = True
      Me.TabPageFile0.Name = "TabPageFile0"
      Me.TabPageFile0.Size = New System.Drawing.Size(215, 376)
      Me.TabPageFile0.Text = "Pdf"
      '
      'pnContenutoDown
      '
      Me.pnContenutoDown.AllowDrop = True
      Me.pnContenutoDown.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnContenutoDown.Appearance.Options.UseBackColor = True
      Me.pnContenutoDown.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnContenutoDown.Controls.Add(Me.cmdOpenPdf)
      Me.pnContenutoDown.Controls.Add(Me.cmdRimuoviPDF)
      Me.pnContenutoDown.Controls.Add(Me.cmdSfogliaPdf)
      Me.pnContenutoDown.Controls.Add(Me.trPDF)
      Me.pnContenutoDown.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnContenutoDown.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnContenutoDown.Location = New System.Drawing.Point(0, 0)
      Me.pnContenutoDown.Name = "pnContenutoDown"
      Me.pnContenutoDown.NTSActiveTrasparency = True
      Me.pnContenutoDown.Size = New System.Drawing.Size(215, 376)
      Me.pnContenutoDown.TabIndex = 3
      Me.pnContenutoDown.Text = "SolnonexPanel2"
      '
      'cmdOpenPdf
      '
      Me.cmdOpenPdf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdOpenPdf.Image = CType(resources.GetObject("cmdOpenPdf.Image"), System.Drawing.Image)
      Me.cmdOpenPdf.ImageText = ""
      Me.cmdOpenPdf.Location = New System.Drawing.Point(92, 3)
      Me.cmdOpenPdf.Name = "cmdOpenPdf"
      Me.cmdOpenPdf.NTSContextMenu = Nothing
      Me.cmdOpenPdf.Size = New System.Drawing.Size(36, 24)
      Me.cmdOpenPdf.TabIndex = 3
      Me.cmdOpenPdf.TabStop = False
      Me.cmdOpenPdf.ToolTip = "Apri PDF"
      '
      'cmdRimuoviPDF
      '
      Me.cmdRimuoviPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdRimuoviPDF.Image = CType(resources.GetObject("cmdRimuoviPDF.Image"), System.Drawing.Image)
      Me.cmdRimuoviPDF.ImageText = ""
      Me.cmdRimuoviPDF.Location = New System.Drawing.Point(176, 3)
      Me.cmdRimuoviPDF.Name = "cmdRimuoviPDF"
      Me.cmdRimuoviPDF.NTSContextMenu = Nothing
      Me.cmdRimuoviPDF.Size = New System.Drawing.Size(36, 24)
      Me.cmdRimuoviPDF.TabIndex = 2
      Me.cmdRimuoviPDF.TabStop = False
      Me.cmdRimuoviPDF.ToolTip = "Rimuovi PDF"
      '
      'cmdSfogliaPdf
      '
      Me.cmdSfogliaPdf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdSfogliaPdf.Image = CType(resources.GetObject("cmdSfogliaPdf.Image"), System.Drawing.Image)
      Me.cmdSfogliaPdf.ImageText = ""
      Me.cmdSfogliaPdf.Location = New System.Drawing.Point(134, 3)
      Me.cmdSfogliaPdf.Name = "cmdSfogliaPdf"
      Me.cmdSfogliaPdf.NTSContextMenu = Nothing
      Me.cmdSfogliaPdf.Size = New System.Drawing.Size(36, 24)
      Me.cmdSfogliaPdf.TabIndex = 2
      Me.cmdSfogliaPdf.TabStop = False
      Me.cmdSfogliaPdf.ToolTip = "Aggiungi PDF"
      '
      'trPDF
      '
      Me.trPDF.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.trPDF.HideSelection = False
      Me.trPDF.Location = New System.Drawing.Point(0, 28)
      Me.trPDF.Name = "trPDF"
      Me.trPDF.ShowLines = False
      Me.trPDF.ShowPlusMinus = False
      Me.trPDF.ShowRootLines = False
      Me.trPDF.Size = New System.Drawing.Size(215, 348)
      Me.trPDF.TabIndex = 1
      '
      'TabPage0
      '
      Me.TabPage0.AllowDrop = True
      Me.TabPage0.Controls.Add(Me.pnContenuto)
      Me.TabPage0.Enable = True
      Me.TabPage0.Name = "TabPage0"
      Me.TabPage0.Padding = New System.Windows.Forms.Padding(3)
      Me.TabPage0.Size = New System.Drawing.Size(215, 376)
      Me.TabPage0.Text = "Contenuto"
      '
      'pnContenuto
      '
      Me.pnContenuto.AllowDrop = True
      Me.pnContenuto.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnContenuto.Appearance.Options.UseBackColor = True
      Me.pnContenuto.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnContenuto.Controls.Add(Me.pnContenutoUp)
      Me.pnContenuto.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnContenuto.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnContenuto.Location = New System.Drawing.Point(3, 3)
      Me.pnContenuto.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnContenuto.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnContenuto.Name = "pnContenuto"
      Me.pnContenuto.NTSActiveTrasparency = True
      Me.pnContenuto.Size = New System.Drawing.Size(209, 370)
      Me.pnContenuto.TabIndex = 0
      Me.pnContenuto.Text = "SolnonexPanel1"
      '
      'pnContenutoUp
      '
      Me.pnContenutoUp.AllowDrop = True
      Me.pnContenutoUp.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnContenutoUp.Appearance.Options.UseBackColor = True
      Me.pnContenutoUp.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnContenutoUp.Controls.Add(Me.trContenuto)
      Me.pnContenutoUp.Controls.Add(Me.cmdComprimi)
      Me.pnContenutoUp.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnContenutoUp.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnContenutoUp.Location = New System.Drawing.Point(0, 0)
      Me.pnContenutoUp.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnContenutoUp.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnContenutoUp.Name = "pnContenutoUp"
      Me.pnContenutoUp.NTSActiveTrasparency = True
      Me.pnContenutoUp.Size = New System.Drawing.Size(209, 370)
      Me.pnContenutoUp.TabIndex = 3
      Me.pnContenutoUp.Text = "SolnonexPanel2"
      '
      'trContenuto
      '
      Me.trContenuto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.trContenuto.HideSelection = False
      Me.trContenuto.ImageIndex = 0
      Me.trContenuto.ImageList = Me.ImageList1
      Me.trContenuto.Location = New System.Drawing.Point(0, 0)
      Me.trContenuto.Name = "trContenuto"
      Me.trContenuto.SelectedImageIndex = 0
      Me.trContenuto.Size = New System.Drawing.Size(209, 333)
      Me.trContenuto.TabIndex = 0
      '
      'ImageList1
      '
      Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
      Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
      Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
      '
      'cmdComprimi
      '
      Me.cmdComprimi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdComprimi.ImageText = ""
      Me.cmdComprimi.Location = New System.Drawing.Point(107, 339)
      Me.cmdComprimi.Name = "cmdComprimi"
      Me.cmdComprimi.NTSContextMenu = Nothing
      Me.cmdComprimi.Size = New System.Drawing.Size(99, 24)
      Me.cmdComprimi.TabIndex = 2
      Me.cmdComprimi.TabStop = False
      Me.cmdComprimi.Text = "Comprimi tutti"
      '
      'TabPage2
      '
      Me.TabPage2.AllowDrop = True
      Me.TabPage2.Controls.Add(Me.pnCerca)
      Me.TabPage2.Enable = True
      Me.TabPage2.Name = "TabPage2"
      Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
      Me.TabPage2.Size = New System.Drawing.Size(215, 376)
      Me.TabPage2.Text = "Cerca"
      '
      'pnCerca
      '
      Me.pnCerca.AllowDrop = True
      Me.pnCerca.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnCerca.Appearance.Options.UseBackColor = True
      Me.pnCerca.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnCerca.Controls.Add(Me.lsbProposta)
      Me.pnCerca.Controls.Add(Me.cmdCerca)
      Me.pnCerca.Controls.Add(Me.ckTitoli)
      Me.pnCerca.Controls.Add(Me.edTrova)
      Me.pnCerca.Controls.Add(Me.liTrova)
      Me.pnCerca.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnCerca.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnCerca.Location = New System.Drawing.Point(3, 3)
      Me.pnCerca.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnCerca.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnCerca.Name = "pnCerca"
      Me.pnCerca.NTSActiveTrasparency = True
      Me.pnCerca.Size = New System.Drawing.Size(209, 370)
      Me.pnCerca.TabIndex = 1
      Me.pnCerca.Text = "SolnonexPanel1"
      '
      'lsbProposta
      '
      Me.lsbProposta.Cursor = System.Windows.Forms.Cursors.Default
      Me.lsbProposta.ItemHeight = 14
      Me.lsbProposta.Location = New System.Drawing.Point(12, 24)
      Me.lsbProposta.Name = "lsbProposta"
      Me.lsbProposta.NTSDbField = ""
      Me.lsbProposta.ShowToolTips = False
      Me.lsbProposta.Size = New System.Drawing.Size(194, 110)
      Me.lsbProposta.TabIndex = 33
      Me.lsbProposta.Visible = False
      '
      'cmdCerca
      '
      Me.cmdCerca.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdCerca.ImageText = ""
      Me.cmdCerca.Location = New System.Drawing.Point(163, 5)
      Me.cmdCerca.Name = "cmdCerca"
      Me.cmdCerca.NTSContextMenu = Nothing
      Me.cmdCerca.Size = New System.Drawing.Size(43, 20)
      Me.cmdCerca.TabIndex = 6
      Me.cmdCerca.Text = "Cerca"
      '
      'ckTitoli
      '
      Me.ckTitoli.Cursor = System.Windows.Forms.Cursors.Hand
      Me.ckTitoli.Location = New System.Drawing.Point(6, 32)
      Me.ckTitoli.Name = "ckTitoli"
      Me.ckTitoli.NTSCheckValue = "S"
      Me.ckTitoli.NTSUnCheckValue = "N"
      Me.ckTitoli.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.ckTitoli.Properties.Appearance.Options.UseBackColor = True
      Me.ckTitoli.Properties.AutoHeight = False
      Me.ckTitoli.Properties.Caption = "Cerca solo nei titoli"
      Me.ckTitoli.Size = New System.Drawing.Size(116, 19)
      Me.ckTitoli.TabIndex = 7
      '
      'edTrova
      '
      Me.edTrova.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.edTrova.Cursor = System.Windows.Forms.Cursors.Default
      Me.edTrova.EditValue = ""
      Me.edTrova.Location = New System.Drawing.Point(6, 5)
      Me.edTrova.Name = "edTrova"
      Me.edTrova.NTSDbField = ""
      Me.edTrova.NTSForzaVisZoom = False
      Me.edTrova.NTSOldValue = ""
      Me.edTrova.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
      Me.edTrova.Properties.AppearanceDisabled.Options.UseForeColor = True
      Me.edTrova.Properties.AutoHeight = False
      CType(Me.edTrova.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).MaxLength = 65536
      Me.edTrova.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.edTrova.Size = New System.Drawing.Size(153, 20)
      Me.edTrova.TabIndex = 5
      Me.edTrova.TextStr = ""
      '
      'liTrova
      '
      Me.liTrova.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.liTrova.Cursor = System.Windows.Forms.Cursors.Default
      Me.liTrova.ItemHeight = 14
      Me.liTrova.Location = New System.Drawing.Point(3, 57)
      Me.liTrova.Name = "liTrova"
      Me.liTrova.NTSDbField = ""
      Me.liTrova.Size = New System.Drawing.Size(203, 310)
      Me.liTrova.TabIndex = 7
      '
      'TabPage1
      '
      Me.TabPage1.AllowDrop = True
      Me.TabPage1.Controls.Add(Me.pnCronologia)
      Me.TabPage1.Enable = True
      Me.TabPage1.Name = "TabPage1"
      Me.TabPage1.Size = New System.Drawing.Size(215, 376)
      Me.TabPage1.Text = "Cronologia"
      '
      'pnCronologia
      '
      Me.pnCronologia.AllowDrop = True
      Me.pnCronologia.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnCronologia.Appearance.Options.UseBackColor = True
      Me.pnCronologia.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnCronologia.Controls.Add(Me.cmdCancellaCronologia)
      Me.pnCronologia.Controls.Add(Me.trCronologia)
      Me.pnCronologia.Controls.Add(Me.cmdComprimiCronologia)
      Me.pnCronologia.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnCronologia.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnCronologia.Location = New System.Drawing.Point(0, 0)
      Me.pnCronologia.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnCronologia.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnCronologia.Name = "pnCronologia"
      Me.pnCronologia.NTSActiveTrasparency = True
      Me.pnCronologia.Size = New System.Drawing.Size(215, 376)
      Me.pnCronologia.TabIndex = 1
      Me.pnCronologia.Text = "SolnonexPanel1"
      '
      'cmdCancellaCronologia
      '
      Me.cmdCancellaCronologia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdCancellaCronologia.ImageText = ""
      Me.cmdCancellaCronologia.Location = New System.Drawing.Point(0, 352)
      Me.cmdCancellaCronologia.Name = "cmdCancellaCronologia"
      Me.cmdCancellaCronologia.NTSContextMenu = Nothing
      Me.cmdCancellaCronologia.Size = New System.Drawing.Size(108, 24)
      Me.cmdCancellaCronologia.TabIndex = 3
      Me.cmdCancellaCronologia.TabStop = False
      Me.cmdCancellaCronologia.Text = "Cancella cronologia"
      '
      'trCronologia
      '
      Me.trCronologia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.trCronologia.HideSelection = False
      Me.trCronologia.ImageIndex = 0
      Me.trCronologia.ImageList = Me.ImageList1
      Me.trCronologia.Location = New System.Drawing.Point(0, 0)
      Me.trCronologia.Name = "trCronologia"
      Me.trCronologia.SelectedImageIndex = 0
      Me.trCronologia.Size = New System.Drawing.Size(215, 346)
      Me.trCronologia.TabIndex = 0
      '
      'cmdComprimiCronologia
      '
      Me.cmdComprimiCronologia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdComprimiCronologia.ImageText = ""
      Me.cmdComprimiCronologia.Location = New System.Drawing.Point(116, 352)
      Me.cmdComprimiCronologia.Name = "cmdComprimiCronologia"
      Me.cmdComprimiCronologia.NTSContextMenu = Nothing
      Me.cmdComprimiCronologia.Size = New System.Drawing.Size(99, 24)
      Me.cmdComprimiCronologia.TabIndex = 2
      Me.cmdComprimiCronologia.TabStop = False
      Me.cmdComprimiCronologia.Text = "Comprimi tutti"
      '
      'tsView
      '
      Me.tsView.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tsView.Location = New System.Drawing.Point(0, 88)
      Me.tsView.Name = "tsView"
      Me.tsView.SelectedTabPage = Me.TabPageView0
      Me.tsView.Size = New System.Drawing.Size(472, 318)
      Me.tsView.TabIndex = 1
      Me.tsView.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPageView0, Me.TabPageView1})
      Me.tsView.Text = "SolnonexTabControl1"
      '
      'TabPageView0
      '
      Me.TabPageView0.AllowDrop = True
      Me.TabPageView0.Controls.Add(Me.pnWebFill)
      Me.TabPageView0.Enable = True
      Me.TabPageView0.Name = "TabPageView0"
      Me.TabPageView0.Size = New System.Drawing.Size(463, 286)
      Me.TabPageView0.Text = "Business NET Help"
      '
      'pnWebFill
      '
      Me.pnWebFill.AllowDrop = True
      Me.pnWebFill.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnWebFill.Appearance.Options.UseBackColor = True
      Me.pnWebFill.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnWebFill.Controls.Add(Me.WebBrows)
      Me.pnWebFill.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnWebFill.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnWebFill.Location = New System.Drawing.Point(0, 0)
      Me.pnWebFill.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnWebFill.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnWebFill.Name = "pnWebFill"
      Me.pnWebFill.NTSActiveTrasparency = True
      Me.pnWebFill.Size = New System.Drawing.Size(463, 286)
      Me.pnWebFill.TabIndex = 1
      Me.pnWebFill.Text = "SolnonexPanel2"
      '
      'WebBrows
      '
      Me.WebBrows.Dock = System.Windows.Forms.DockStyle.Fill
      Me.WebBrows.IsWebBrowserContextMenuEnabled = False
      Me.WebBrows.Location = New System.Drawing.Point(0, 0)
      Me.WebBrows.MinimumSize = New System.Drawing.Size(20, 20)
      Me.WebBrows.Name = "WebBrows"
      Me.WebBrows.ScriptErrorsSuppressed = True
      Me.WebBrows.Size = New System.Drawing.Size(463, 286)
      Me.WebBrows.TabIndex = 0
      '
      'TabPageView1
      '
      Me.TabPageView1.AllowDrop = True
      Me.TabPageView1.Controls.Add(Me.pnAggURL)
      Me.TabPageView1.Enable = True
      Me.TabPageView1.Image = CType(resources.GetObject("TabPageView1.Image"), System.Drawing.Image)
      Me.TabPageView1.Name = "TabPageView1"
      Me.TabPageView1.Size = New System.Drawing.Size(463, 286)
      Me.TabPageView1.Text = "Aggiungi URL"
      '
      'pnAggURL
      '
      Me.pnAggURL.AllowDrop = True
      Me.pnAggURL.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnAggURL.Appearance.Options.UseBackColor = True
      Me.pnAggURL.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnAggURL.Controls.Add(Me.WebBrowsAgg)
      Me.pnAggURL.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnAggURL.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnAggURL.Location = New System.Drawing.Point(0, 0)
      Me.pnAggURL.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnAggURL.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnAggURL.Name = "pnAggURL"
      Me.pnAggURL.NTSActiveTrasparency = True
      Me.pnAggURL.Size = New System.Drawing.Size(463, 286)
      Me.pnAggURL.TabIndex = 0
      '
      'WebBrowsAgg
      '
      Me.WebBrowsAgg.Dock = System.Windows.Forms.DockStyle.Fill
      Me.WebBrowsAgg.IsWebBrowserContextMenuEnabled = False
      Me.WebBrowsAgg.Location = New System.Drawing.Point(0, 0)
      Me.WebBrowsAgg.MinimumSize = New System.Drawing.Size(20, 20)
      Me.WebBrowsAgg.Name = "WebBrowsAgg"
      Me.WebBrowsAgg.ScriptErrorsSuppressed = True
      Me.WebBrowsAgg.Size = New System.Drawing.Size(463, 286)
      Me.WebBrowsAgg.TabIndex = 1
      '
      'cmdDelURL
      '
      Me.cmdDelURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdDelURL.Image = CType(resources.GetObject("cmdDelURL.Image"), System.Drawing.Image)
      Me.cmdDelURL.ImageText = ""
      Me.cmdDelURL.Location = New System.Drawing.Point(450, 0)
      Me.cmdDelURL.Name = "cmdDelURL"
      Me.cmdDelURL.NTSContextMenu = Nothing
      Me.cmdDelURL.Size = New System.Drawing.Size(21, 21)
      Me.cmdDelURL.TabIndex = 2
      Me.cmdDelURL.ToolTip = "Premere per rimuovere l'URL aggiunto"
      '
      'pnEdit
      '
      Me.pnEdit.AllowDrop = True
      Me.pnEdit.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnEdit.Appearance.Options.UseBackColor = True
      Me.pnEdit.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnEdit.Controls.Add(Me.lbPage)
      Me.pnEdit.Controls.Add(Me.cmdBookmark)
      Me.pnEdit.Controls.Add(Me.ckItalic)
      Me.pnEdit.Controls.Add(Me.ckUnderline)
      Me.pnEdit.Controls.Add(Me.ckBold)
      Me.pnEdit.Controls.Add(Me.cmdConfig)
      Me.pnEdit.Controls.Add(Me.cmdRecuperaHTML)
      Me.pnEdit.Controls.Add(Me.cmdEditor)
      Me.pnEdit.Controls.Add(Me.cbFontDim)
      Me.pnEdit.Controls.Add(Me.cbFont)
      Me.pnEdit.Controls.Add(Me.cmdInsTabe)
      Me.pnEdit.Controls.Add(Me.cmdListaNum)
      Me.pnEdit.Controls.Add(Me.cmdAcapo)
      Me.pnEdit.Controls.Add(Me.cmdLista)
      Me.pnEdit.Controls.Add(Me.cmdControlli)
      Me.pnEdit.Controls.Add(Me.cmdImage)
      Me.pnEdit.Controls.Add(Me.cmdEndEdit)
      Me.pnEdit.Controls.Add(Me.cmdLink)
      Me.pnEdit.Controls.Add(Me.cmdAnnulla)
      Me.pnEdit.Controls.Add(Me.cmdSave)
      Me.pnEdit.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnEdit.Dock = System.Windows.Forms.DockStyle.Top
      Me.pnEdit.Location = New System.Drawing.Point(0, 0)
      Me.pnEdit.Name = "pnEdit"
      Me.pnEdit.NTSActiveTrasparency = True
      Me.pnEdit.Size = New System.Drawing.Size(472, 88)
      Me.pnEdit.TabIndex = 8
      Me.pnEdit.Text = "SolnonexPanel1"
      '
      'lbPage
      '
      Me.lbPage.AutoSize = True
      Me.lbPage.Location = New System.Drawing.Point(277, 8)
      Me.lbPage.Name = "lbPage"
      Me.lbPage.Size = New System.Drawing.Size(54, 13)
      Me.lbPage.TabIndex = 16
      Me.lbPage.Text = "pagina ..."
      '
      'cmdBookmark
      '
      Me.cmdBookmark.Image = CType(resources.GetObject("cmdBookmark.Image"), System.Drawing.Image)
      Me.cmdBookmark.ImageText = ""
      Me.cmdBookmark.Location = New System.Drawing.Point(455, 46)
      Me.cmdBookmark.Name = "cmdBookmark"
      Me.cmdBookmark.NTSContextMenu = Nothing
      Me.cmdBookmark.Size = New System.Drawing.Size(35, 35)
      Me.cmdBookmark.TabIndex = 15
      Me.cmdBookmark.TabStop = False
      Me.cmdBookmark.ToolTip = "Mostra/nascondi appunti"
      '
      'ckItalic
      '
      Me.ckItalic.Cursor = System.Windows.Forms.Cursors.Default
      Me.ckItalic.Location = New System.Drawing.Point(347, 34)
      Me.ckItalic.Name = "ckItalic"
      Me.ckItalic.NTSCheckValue = "S"
      Me.ckItalic.NTSUnCheckValue = "N"
      Me.ckItalic.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.ckItalic.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
      Me.ckItalic.Properties.Appearance.Options.UseBackColor = True
      Me.ckItalic.Properties.Appearance.Options.UseFont = True
      Me.ckItalic.Properties.AutoHeight = False
      Me.ckItalic.Properties.Caption = "C"
      Me.ckItalic.Size = New System.Drawing.Size(33, 19)
      Me.ckItalic.TabIndex = 14
      '
      'ckUnderline
      '
      Me.ckUnderline.Cursor = System.Windows.Forms.Cursors.Hand
      Me.ckUnderline.Location = New System.Drawing.Point(386, 34)
      Me.ckUnderline.Name = "ckUnderline"
      Me.ckUnderline.NTSCheckValue = "S"
      Me.ckUnderline.NTSUnCheckValue = "N"
      Me.ckUnderline.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.ckUnderline.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
      Me.ckUnderline.Properties.Appearance.Options.UseBackColor = True
      Me.ckUnderline.Properties.Appearance.Options.UseFont = True
      Me.ckUnderline.Properties.AutoHeight = False
      Me.ckUnderline.Properties.Caption = "S"
      Me.ckUnderline.Size = New System.Drawing.Size(33, 19)
      Me.ckUnderline.TabIndex = 13
      '
      'ckBold
      '
      Me.ckBold.Cursor = System.Windows.Forms.Cursors.Default
      Me.ckBold.Location = New System.Drawing.Point(308, 34)
      Me.ckBold.Name = "ckBold"
      Me.ckBold.NTSCheckValue = "S"
      Me.ckBold.NTSUnCheckValue = "N"
      Me.ckBold.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.ckBold.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
      Me.ckBold.Properties.Appearance.Options.UseBackColor = True
      Me.ckBold.Properties.Appearance.Options.UseFont = True
      Me.ckBold.Properties.AutoHeight = False
      Me.ckBold.Properties.Caption = "G"
      Me.ckBold.Size = New System.Drawing.Size(33, 19)
      Me.ckBold.TabIndex = 12
      '
      'cmdConfig
      '
      Me.cmdConfig.Enabled = False
      Me.cmdConfig.Image = CType(resources.GetObject("cmdConfig.Image"), System.Drawing.Image)
      Me.cmdConfig.ImageText = ""
      Me.cmdConfig.Location = New System.Drawing.Point(327, 57)
      Me.cmdConfig.Name = "cmdConfig"
      Me.cmdConfig.NTSContextMenu = Nothing
      Me.cmdConfig.Size = New System.Drawing.Size(29, 24)
      Me.cmdConfig.TabIndex = 1
      Me.cmdConfig.TabStop = False
      Me.cmdConfig.Visible = False
      '
      'cmdRecuperaHTML
      '
      Me.cmdRecuperaHTML.Image = CType(resources.GetObject("cmdRecuperaHTML.Image"), System.Drawing.Image)
      Me.cmdRecuperaHTML.ImageText = ""
      Me.cmdRecuperaHTML.Location = New System.Drawing.Point(130, 3)
      Me.cmdRecuperaHTML.Name = "cmdRecuperaHTML"
      Me.cmdRecuperaHTML.NTSContextMenu = Nothing
      Me.cmdRecuperaHTML.Size = New System.Drawing.Size(141, 24)
      Me.cmdRecuperaHTML.TabIndex = 1
      Me.cmdRecuperaHTML.TabStop = False
      Me.cmdRecuperaHTML.Text = "Recupera argomento"
      '
      'cmdEditor
      '
      Me.cmdEditor.Enabled = False
      Me.cmdEditor.Image = CType(resources.GetObject("cmdEditor.Image"), System.Drawing.Image)
      Me.cmdEditor.ImageText = ""
      Me.cmdEditor.Location = New System.Drawing.Point(254, 57)
      Me.cmdEditor.Name = "cmdEditor"
      Me.cmdEditor.NTSContextMenu = Nothing
      Me.cmdEditor.Size = New System.Drawing.Size(67, 24)
      Me.cmdEditor.TabIndex = 1
      Me.cmdEditor.TabStop = False
      Me.cmdEditor.Text = "Editor"
      Me.cmdEditor.Visible = False
      '
      'cbFontDim
      '
      Me.cbFontDim.Cursor = System.Windows.Forms.Cursors.Default
      Me.cbFontDim.DataSource = Nothing
      Me.cbFontDim.DisplayMember = ""
      Me.cbFontDim.Enabled = False
      Me.cbFontDim.Location = New System.Drawing.Point(539, 34)
      Me.cbFontDim.Name = "cbFontDim"
      Me.cbFontDim.NTSDbField = ""
      Me.cbFontDim.Properties.AutoHeight = False
      Me.cbFontDim.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
      Me.cbFontDim.Properties.DropDownRows = 30
      Me.cbFontDim.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
      Me.cbFontDim.SelectedValue = ""
      Me.cbFontDim.Size = New System.Drawing.Size(29, 20)
      Me.cbFontDim.TabIndex = 11
      Me.cbFontDim.ValueMember = ""
      Me.cbFontDim.Visible = False
      '
      'cbFont
      '
      Me.cbFont.Cursor = System.Windows.Forms.Cursors.Default
      Me.cbFont.DataSource = Nothing
      Me.cbFont.DisplayMember = ""
      Me.cbFont.Enabled = False
      Me.cbFont.Location = New System.Drawing.Point(539, 58)
      Me.cbFont.Name = "cbFont"
      Me.cbFont.NTSDbField = ""
      Me.cbFont.Properties.AutoHeight = False
      Me.cbFont.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
      Me.cbFont.Properties.DropDownRows = 30
      Me.cbFont.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
      Me.cbFont.SelectedValue = ""
      Me.cbFont.Size = New System.Drawing.Size(29, 20)
      Me.cbFont.TabIndex = 10
      Me.cbFont.ValueMember = ""
      Me.cbFont.Visible = False
      '
      'cmdInsTabe
      '
      Me.cmdInsTabe.Image = CType(resources.GetObject("cmdInsTabe.Image"), System.Drawing.Image)
      Me.cmdInsTabe.ImageText = ""
      Me.cmdInsTabe.Location = New System.Drawing.Point(6, 3)
      Me.cmdInsTabe.Name = "cmdInsTabe"
      Me.cmdInsTabe.NTSContextMenu = Nothing
      Me.cmdInsTabe.Size = New System.Drawing.Size(118, 24)
      Me.cmdInsTabe.TabIndex = 7
      Me.cmdInsTabe.TabStop = False
      Me.cmdInsTabe.Text = "Inserisci Tabella"
      '
      'cmdListaNum
      '
      Me.cmdListaNum.Image = CType(resources.GetObject("cmdListaNum.Image"), System.Drawing.Image)
      Me.cmdListaNum.ImageText = ""
      Me.cmdListaNum.Location = New System.Drawing.Point(6, 57)
      Me.cmdListaNum.Name = "cmdListaNum"
      Me.cmdListaNum.NTSContextMenu = Nothing
      Me.cmdListaNum.Size = New System.Drawing.Size(118, 24)
      Me.cmdListaNum.TabIndex = 7
      Me.cmdListaNum.TabStop = False
      Me.cmdListaNum.Text = "Inserisci Opzione"
      '
      'cmdAcapo
      '
      Me.cmdAcapo.ImageText = ""
      Me.cmdAcapo.Location = New System.Drawing.Point(254, 30)
      Me.cmdAcapo.Name = "cmdAcapo"
      Me.cmdAcapo.NTSContextMenu = Nothing
      Me.cmdAcapo.Size = New System.Drawing.Size(48, 24)
      Me.cmdAcapo.TabIndex = 7
      Me.cmdAcapo.TabStop = False
      Me.cmdAcapo.Text = "A capo"
      '
      'cmdLista
      '
      Me.cmdLista.Image = CType(resources.GetObject("cmdLista.Image"), System.Drawing.Image)
      Me.cmdLista.ImageText = ""
      Me.cmdLista.Location = New System.Drawing.Point(130, 30)
      Me.cmdLista.Name = "cmdLista"
      Me.cmdLista.NTSContextMenu = Nothing
      Me.cmdLista.Size = New System.Drawing.Size(118, 24)
      Me.cmdLista.TabIndex = 7
      Me.cmdLista.TabStop = False
      Me.cmdLista.Text = "Inserisci Elenco"
      '
      'cmdControlli
      '
      Me.cmdControlli.Enabled = False
      Me.cmdControlli.ImageText = ""
      Me.cmdControlli.Location = New System.Drawing.Point(362, 57)
      Me.cmdControlli.Name = "cmdControlli"
      Me.cmdControlli.NTSContextMenu = Nothing
      Me.cmdControlli.Size = New System.Drawing.Size(65, 24)
      Me.cmdControlli.TabIndex = 7
      Me.cmdControlli.TabStop = False
      Me.cmdControlli.Text = "Controlli"
      Me.cmdControlli.Visible = False
      '
      'cmdImage
      '
      Me.cmdImage.Image = CType(resources.GetObject("cmdImage.Image"), System.Drawing.Image)
      Me.cmdImage.ImageText = ""
      Me.cmdImage.Location = New System.Drawing.Point(130, 57)
      Me.cmdImage.Name = "cmdImage"
      Me.cmdImage.NTSContextMenu = Nothing
      Me.cmdImage.Size = New System.Drawing.Size(118, 24)
      Me.cmdImage.TabIndex = 7
      Me.cmdImage.TabStop = False
      Me.cmdImage.Text = "Inserisci IMG"
      '
      'cmdEndEdit
      '
      Me.cmdEndEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdEndEdit.Image = CType(resources.GetObject("cmdEndEdit.Image"), System.Drawing.Image)
      Me.cmdEndEdit.ImageText = ""
      Me.cmdEndEdit.Location = New System.Drawing.Point(377, 57)
      Me.cmdEndEdit.Name = "cmdEndEdit"
      Me.cmdEndEdit.NTSContextMenu = Nothing
      Me.cmdEndEdit.Size = New System.Drawing.Size(91, 24)
      Me.cmdEndEdit.TabIndex = 6
      Me.cmdEndEdit.TabStop = False
      Me.cmdEndEdit.Text = "Chiudi edit"
      '
      'cmdLink
      '
      Me.cmdLink.Image = CType(resources.GetObject("cmdLink.Image"), System.Drawing.Image)
      Me.cmdLink.ImageText = ""
      Me.cmdLink.Location = New System.Drawing.Point(6, 30)
      Me.cmdLink.Name = "cmdLink"
      Me.cmdLink.NTSContextMenu = Nothing
      Me.cmdLink.Size = New System.Drawing.Size(118, 24)
      Me.cmdLink.TabIndex = 5
      Me.cmdLink.TabStop = False
      Me.cmdLink.Text = "Inserisci Link"
      '
      'cmdAnnulla
      '
      Me.cmdAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdAnnulla.Image = CType(resources.GetObject("cmdAnnulla.Image"), System.Drawing.Image)
      Me.cmdAnnulla.ImageText = ""
      Me.cmdAnnulla.Location = New System.Drawing.Point(377, 30)
      Me.cmdAnnulla.Name = "cmdAnnulla"
      Me.cmdAnnulla.NTSContextMenu = Nothing
      Me.cmdAnnulla.Size = New System.Drawing.Size(91, 24)
      Me.cmdAnnulla.TabIndex = 2
      Me.cmdAnnulla.TabStop = False
      Me.cmdAnnulla.Text = "Ripristina"
      '
      'cmdSave
      '
      Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
      Me.cmdSave.ImageText = ""
      Me.cmdSave.Location = New System.Drawing.Point(377, 3)
      Me.cmdSave.Name = "cmdSave"
      Me.cmdSave.NTSContextMenu = Nothing
      Me.cmdSave.Size = New System.Drawing.Size(91, 24)
      Me.cmdSave.TabIndex = 1
      Me.cmdSave.TabStop = False
      Me.cmdSave.Text = "Salva"
      '
      'NtsSplitter1
      '
      Me.NtsSplitter1.BackColor = System.Drawing.SystemColors.ControlDark
      Me.NtsSplitter1.Location = New System.Drawing.Point(224, 37)
      Me.NtsSplitter1.Name = "SolnonexSplitter1"
      Me.NtsSplitter1.Size = New System.Drawing.Size(3, 406)
      Me.NtsSplitter1.TabIndex = 1
      Me.NtsSplitter1.TabStop = False
      '
      'tmTimer
      '
      Me.tmTimer.Interval = 200
      '
      'pnLeft
      '
      Me.pnLeft.AllowDrop = True
      Me.pnLeft.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnLeft.Appearance.Options.UseBackColor = True
      Me.pnLeft.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnLeft.Controls.Add(Me.tsHelp)
      Me.pnLeft.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnLeft.Dock = System.Windows.Forms.DockStyle.Left
      Me.pnLeft.Location = New System.Drawing.Point(0, 37)
      Me.pnLeft.Name = "pnLeft"
      Me.pnLeft.NTSActiveTrasparency = True
      Me.pnLeft.Size = New System.Drawing.Size(224, 406)
      Me.pnLeft.TabIndex = 3
      '
      'pnRight
      '
      Me.pnRight.AllowDrop = True
      Me.pnRight.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnRight.Appearance.Options.UseBackColor = True
      Me.pnRight.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnRight.Controls.Add(Me.tsAppunti)
      Me.pnRight.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnRight.Dock = System.Windows.Forms.DockStyle.Right
      Me.pnRight.Location = New System.Drawing.Point(702, 37)
      Me.pnRight.Name = "pnRight"
      Me.pnRight.NTSActiveTrasparency = True
      Me.pnRight.Size = New System.Drawing.Size(194, 406)
      Me.pnRight.TabIndex = 5
      Me.pnRight.Text = "SolnonexPanel2"
      '
      'tsAppunti
      '
      Me.tsAppunti.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tsAppunti.Location = New System.Drawing.Point(0, 0)
      Me.tsAppunti.Name = "tsAppunti"
      Me.tsAppunti.SelectedTabPage = Me.TabPageAppunti0
      Me.tsAppunti.Size = New System.Drawing.Size(194, 406)
      Me.tsAppunti.TabIndex = 0
      Me.tsAppunti.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPageAppunti0})
      Me.tsAppunti.Text = "SolnonexTabControl1"
      '
      'TabPageAppunti0
      '
      Me.TabPageAppunti0.AllowDrop = True
      Me.TabPageAppunti0.Controls.Add(Me.pnAppunti)
      Me.TabPageAppunti0.Enable = True
      Me.TabPageAppunti0.Name = "TabPageAppunti0"
      Me.TabPageAppunti0.Size = New System.Drawing.Size(185, 376)
      Me.TabPageAppunti0.Text = "Appunti"
      '
      'pnAppunti
      '
      Me.pnAppunti.AllowDrop = True
      Me.pnAppunti.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnAppunti.Appearance.Options.UseBackColor = True
      Me.pnAppunti.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnAppunti.Controls.Add(Me.edAppunti)
      Me.pnAppunti.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnAppunti.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnAppunti.Location = New System.Drawing.Point(0, 0)
      Me.pnAppunti.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
      Me.pnAppunti.LookAndFeel.UseDefaultLookAndFeel = False
      Me.pnAppunti.Name = "pnAppunti"
      Me.pnAppunti.NTSActiveTrasparency = True
      Me.pnAppunti.Size = New System.Drawing.Size(185, 376)
      Me.pnAppunti.TabIndex = 1
      Me.pnAppunti.Text = "SolnonexPanel2"
      '
      'edAppunti
      '
      Me.edAppunti.Cursor = System.Windows.Forms.Cursors.Default
      Me.edAppunti.Dock = System.Windows.Forms.DockStyle.Fill
      Me.edAppunti.Location = New System.Drawing.Point(0, 0)
      Me.edAppunti.Name = "edAppunti"
      Me.edAppunti.NTSDbField = ""
      Me.edAppunti.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.edAppunti.Size = New System.Drawing.Size(185, 376)
      Me.edAppunti.TabIndex = 0
      '
      'NtsSplitter3
      '
      Me.NtsSplitter3.BackColor = System.Drawing.SystemColors.ControlDark
      Me.NtsSplitter3.Dock = System.Windows.Forms.DockStyle.Right
      Me.NtsSplitter3.Location = New System.Drawing.Point(699, 37)
      Me.NtsSplitter3.Name = "SolnonexSplitter3"
      Me.NtsSplitter3.Size = New System.Drawing.Size(3, 406)
      Me.NtsSplitter3.TabIndex = 6
      Me.NtsSplitter3.TabStop = False
      '
      'pnFill
      '
      Me.pnFill.AllowDrop = True
      Me.pnFill.Appearance.BackColor = System.Drawing.Color.Transparent
      Me.pnFill.Appearance.Options.UseBackColor = True
      Me.pnFill.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
      Me.pnFill.Controls.Add(Me.lbFindInPage)
      Me.pnFill.Controls.Add(Me.cmdDelURL)
      Me.pnFill.Controls.Add(Me.tsView)
      Me.pnFill.Controls.Add(Me.pnEdit)
      Me.pnFill.Cursor = System.Windows.Forms.Cursors.Default
      Me.pnFill.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnFill.Location = New System.Drawing.Point(227, 37)
      Me.pnFill.Name = "pnFill"
      Me.pnFill.NTSActiveTrasparency = True
      Me.pnFill.Size = New System.Drawing.Size(472, 406)
      Me.pnFill.TabIndex = 7
      Me.pnFill.Text = "SolnonexPanel2"
      '
      'lbFindInPage
      '
      Me.lbFindInPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.lbFindInPage.AutoSize = True
      Me.lbFindInPage.Location = New System.Drawing.Point(192, 4)
      Me.lbFindInPage.Name = "lbFindInPage"
      Me.lbFindInPage.Size = New System.Drawing.Size(254, 13)
      Me.lbFindInPage.TabIndex = 16
      Me.lbFindInPage.Text = "Per ricercare all'interno della pagina premere Ctrl+F"
      '
      'FRM__HELP
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.ClientSize = New System.Drawing.Size(896, 443)
      Me.Controls.Add(Me.pnFill)
      Me.Controls.Add(Me.NtsSplitter3)
      Me.Controls.Add(Me.pnRight)
      Me.Controls.Add(Me.NtsSplitter1)
      Me.Controls.Add(Me.pnLeft)
      Me.Controls.Add(Me.pnTop)
      Me.Cursor = System.Windows.Forms.Cursors.Default
      Me.Name = "FRM__HELP"
      Me.ShowInTaskbar = True
      Me.Text = "BUSINESS NET HELP"
      CType(Me.dttSmartArt, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.pnTop, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnTop.ResumeLayout(False)
      Me.pnTop.PerformLayout()
      CType(Me.cbTipo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tsHelp, System.ComponentModel.ISupportInitialize).EndInit()
      Me.tsHelp.ResumeLayout(False)
      Me.TabPageFile0.ResumeLayout(False)
      CType(Me.pnContenutoDown, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnContenutoDown.ResumeLayout(False)
      Me.TabPage0.ResumeLayout(False)
      CType(Me.pnContenuto, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnContenuto.ResumeLayout(False)
      CType(Me.pnContenutoUp, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnContenutoUp.ResumeLayout(False)
      Me.TabPage2.ResumeLayout(False)
      CType(Me.pnCerca, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnCerca.ResumeLayout(False)
      Me.pnCerca.PerformLayout()
      CType(Me.lsbProposta, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ckTitoli.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.edTrova.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.liTrova, System.ComponentModel.ISupportInitialize).EndInit()
      Me.TabPage1.ResumeLayout(False)
      CType(Me.pnCronologia, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnCronologia.ResumeLayout(False)
      CType(Me.tsView, System.ComponentModel.ISupportInitialize).EndInit()
      Me.tsView.ResumeLayout(False)
      Me.TabPageView0.ResumeLayout(False)
      CType(Me.pnWebFill, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnWebFill.ResumeLayout(False)
      Me.TabPageView1.ResumeLayout(False)
      CType(Me.pnAggURL, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnAggURL.ResumeLayout(False)
      CType(Me.pnEdit, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnEdit.ResumeLayout(False)
      Me.pnEdit.PerformLayout()
      CType(Me.ckItalic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ckUnderline.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ckBold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.cbFontDim.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.cbFont.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.pnLeft, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnLeft.ResumeLayout(False)
      CType(Me.pnRight, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnRight.ResumeLayout(False)
      CType(Me.tsAppunti, System.ComponentModel.ISupportInitialize).EndInit()
      Me.tsAppunti.ResumeLayout(False)
      Me.TabPageAppunti0.ResumeLayout(False)
      CType(Me.pnAppunti, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnAppunti.ResumeLayout(False)
      CType(Me.edAppunti.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.pnFill, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnFill.ResumeLayout(False)
      Me.pnFill.PerformLayout()
      Me.ResumeLayout(False)

   End Sub

End Class
