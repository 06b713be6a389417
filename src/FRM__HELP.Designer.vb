Imports System.Data.SqlClient
Imports SytaVan.CLN__STD

Partial Class FRM__HELP
    Inherits SytaVan.FRM__CHIL

    Public WithEvents cbFontDim As SytaVan.NTSComboBox
    Public WithEvents cbFont As SytaVan.NTSComboBox
    Public WithEvents ckItalic As SytaVan.NTSCheckBox
    Public WithEvents ckUnderline As SytaVan.NTSCheckBox
    Public WithEvents ckBold As SytaVan.NTSCheckBox
    Public WithEvents cmdBookmark As SytaVan.NTSButton
    Public WithEvents lbPage As System.Windows.Forms.Label
    Public WithEvents cmdEditor As SytaVan.NTSButton
    Public WithEvents lbAvviso As System.Windows.Forms.Label
    Public WithEvents cmdShowHideSummary As SytaVan.NTSButton
    Public WithEvents cmdLista As SytaVan.NTSButton
    Public WithEvents cmdListaNum As SytaVan.NTSButton
    Public WithEvents cmdControlli As SytaVan.NTSButton
    Public WithEvents lsbProposta As SytaVan.NTSListBox
    Public WithEvents cmdFind As SytaVan.NTSButton
    Public WithEvents cmdInsTabe As SytaVan.NTSButton
    Public WithEvents cmdConfig As SytaVan.NTSButton
    Public WithEvents cmdRecuperaHTML As SytaVan.NTSButton
    Public WithEvents cmdAcapo As SytaVan.NTSButton
    Public WithEvents TabPage1 As SytaVan.NTSTabPage
    Public WithEvents pnCronologia As SytaVan.NTSPanel
    Public WithEvents trCronologia As SytaVan.NTSTreeView
    Public WithEvents cmdComprimiCronologia As SytaVan.NTSButton
    Public WithEvents cmdPrintArgomento As SytaVan.NTSButton
    Public WithEvents cmdCancellaCronologia As SytaVan.NTSButton
    Public WithEvents tsView As SytaVan.NTSTabControl
    Public WithEvents TabPageView0 As SytaVan.NTSTabPage
    Public WithEvents pnContenutoUp As SytaVan.NTSPanel
    Public WithEvents pnLeft As SytaVan.NTSPanel
    Public WithEvents pnContenutoDown As SytaVan.NTSPanel
    Public WithEvents cmdRimuoviPDF As SytaVan.NTSButton
    Public WithEvents cmdSfogliaPdf As SytaVan.NTSButton
    Public WithEvents trPDF As SytaVan.NTSTreeView
    Public WithEvents pnRight As SytaVan.NTSPanel
    Public WithEvents tsAppunti As SytaVan.NTSTabControl
    Public WithEvents TabPageAppunti0 As SytaVan.NTSTabPage
    Public WithEvents edAppunti As SytaVan.NTSMemoBox
    Public WithEvents NtsSplitter3 As SytaVan.NTSSplitter
    Public WithEvents cmdAppunti As SytaVan.NTSButton
    Public WithEvents pnWebFill As SytaVan.NTSPanel
    Public WithEvents pnAppunti As SytaVan.NTSPanel
    Public WithEvents pnFill As SytaVan.NTSPanel
    Public WithEvents TabPageView1 As SytaVan.NTSTabPage
    Public WithEvents pnAggURL As SytaVan.NTSPanel
    Public WithEvents WebBrowsAgg As SytaVan.NTSWebBrowser
    Public WithEvents cmdDelURL As SytaVan.NTSButton
    Public WithEvents TabPageFile0 As SytaVan.NTSTabPage
    Public WithEvents lbFindInPage As System.Windows.Forms.Label
    Public WithEvents cmdEditorNTS As SytaVan.NTSButton
    Public WithEvents cmdOpenPdf As SytaVan.NTSButton
End Class
