' Holds the state of a help window that inherits FRM__CHIL. Six read-only integer properties
' expose private fields that nothing here changes after their initializers. Public fields keep the
' help settings: directory and separator, a web service address, version and key strings, edit and
' source-control flags, the last page shown, and local and online help flags. The window's panels,
' buttons, tree, list, web browser, timer and image list are declared WithEvents so handlers can
' attach to them.
Imports System.IO
Imports sytavan.CLE__STRINGHE
Imports System.Web.Services.Protocols

Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid

Partial Public Class FRM__HELP
    Inherits FRM__CHIL

    ''' <summary>
    ''' The constructor does nothing itself, so each field keeps its declared initializer and every
    ''' WithEvents control stays Nothing until something assigns it.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each of the six properties only reads its private backing field, and nothing here assigns
    ''' those fields again, so callers see the defaults set below.
    ''' </summary>
    Public ReadOnly Property Moduli() As Integer
        Get
            ' Assigning to the property name sets the getter's return value, the same as Return
            ' Moduli_P.
            Moduli = Moduli_P
        End Get
    End Property
    Public ReadOnly Property ModuliExt() As Integer
        Get
            ModuliExt = ModuliExt_P
        End Get
    End Property
    Public ReadOnly Property ModuliSup() As Integer
        Get
            ModuliSup = ModuliSup_P
        End Get
    End Property
    Public ReadOnly Property ModuliSupExt() As Integer
        Get
            ModuliSupExt = ModuliSupExt_P
        End Get
    End Property
    Public ReadOnly Property ModuliPtn() As Integer
        Get
            ModuliPtn = ModuliPtn_P
        End Get
    End Property
    Public ReadOnly Property ModuliPtnExt() As Integer
        Get
            ModuliPtnExt = ModuliPtnExt_P
        End Get
    End Property

    ''' <summary>
    ''' Moduli_P and ModuliExt_P start at the same large nonzero value, while the Sup and Ptn pairs
    ''' start at zero.
    ''' </summary>
    Private Moduli_P As Integer = 1073741823
    Private ModuliExt_P As Integer = 1073741823
    Private ModuliSup_P As Integer = 0
    Private ModuliSupExt_P As Integer = 0
    Private ModuliPtn_P As Integer = 0
    Private ModuliPtnExt_P As Integer = 0

    Public oCallParams As CLE__CLDP
    Public oCleBasn As CLE__BASN

    'Name Table page
    Public dttPage As New DataTable

    'Indirizzi Main Directory
    Public strMainDir As String = ""
    ''' <summary>
    ''' The separator is a single backslash, the Windows directory separator.
    ''' </summary>
    Public strSep As String = "\"
    Public strWeb As String = "http://helpservice.example/BusHelpWs/BusHelpWs.asmx"
    Public strBusVer As String = "NET2012"
    Public strBusKey As String = "0"

    'Struttura htlm
    Public docHTML As mshtml.IHTMLDocument2

    'Abilitazione pulsanti Modifica/Vss....
    Public bEditEenable As Boolean = False
    Public bVssEnable As Boolean = False
    Public bWebsiteEnable As Boolean = False

    'Ultima pagina visualizzata
    Public strLastPage As String = ""
    Public strLastHTM As String = ""

    'DIrectory Help locale
    Public strHelpDirectoryLocal As String = ""

    'Flag Presenza Help Locale
    Public bHelpLocalExist As Boolean = False

    'flag Presenza Help On line
    Public bHelpOnlineExist As Boolean = True

    Public WithEvents pnTop As SytaVan.NTSPanel
    Public WithEvents cmdPrint As SytaVan.NTSButton
    Public WithEvents cmdHome As SytaVan.NTSButton
    Public WithEvents cmdSuc As SytaVan.NTSButton
    Public WithEvents cmdPrec As SytaVan.NTSButton
    Public WithEvents tsHelp As SytaVan.NTSTabControl
    Public WithEvents TabPage0 As SytaVan.NTSTabPage
    Public WithEvents trContenuto As SytaVan.NTSTreeView
    Public WithEvents TabPage2 As SytaVan.NTSTabPage
    Public WithEvents cmdCerca As SytaVan.NTSButton
    Public WithEvents ckTitoli As SytaVan.NTSCheckBox
    Public WithEvents edTrova As SytaVan.NTSTextBoxStr
    Public WithEvents liTrova As SytaVan.NTSListBox
    Public WithEvents pnContenuto As SytaVan.NTSPanel
    Public WithEvents pnCerca As SytaVan.NTSPanel
    Public WithEvents WebBrows As SytaVan.NTSWebBrowser
    Public WithEvents NtsSplitter1 As SytaVan.NTSSplitter
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch the controls
    ''' directly.
    ''' </summary>
    Public WithEvents tmTimer As System.Windows.Forms.Timer
    Public WithEvents cbTipo As SytaVan.NTSComboBox
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer

    Public WithEvents pnEdit As SytaVan.NTSPanel
    Public WithEvents cmdSave As SytaVan.NTSButton
    Public WithEvents cmdAnnulla As SytaVan.NTSButton
    Public WithEvents cmdImage As SytaVan.NTSButton
    Public WithEvents cmdEndEdit As SytaVan.NTSButton
    Public WithEvents cmdLink As SytaVan.NTSButton

    ''' <summary>
    ''' Unlike dttPage, these tables are declared without New and stay Nothing until a table is
    ''' assigned.
    ''' </summary>
    Public dttElencoHtml As System.Data.DataTable
    ''' <summary>
    ''' Typed as Object and starting as Nothing, so any use must first check that it has been set.
    ''' </summary>
    Private proxyInstance As Object = Nothing

    ''' <summary>
    ''' An array declared without bounds is Nothing until one is assigned.
    ''' </summary>
    Public strCercaUrl() As String
    Public RangeTMP As mshtml.IHTMLTxtRange

    Public dttXmlOpzio As System.Data.DataTable

    Public strEditor As String = "notepad"

    Public dttCronologia As System.Data.DataTable
    ''' <summary>
    ''' Declared without New, so it is Nothing until a StringBuilder is created.
    ''' </summary>
    Public strStampa As System.Text.StringBuilder

    Public dttFilePDF As System.Data.DataTable

    Public bNavigateAdd As Boolean = False

End Class
