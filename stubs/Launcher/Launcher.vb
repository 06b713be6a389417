' Stand-in for the host application's part in starting the help child program: it creates the
' host objects (application folders, user, menu with its settings store), creates FRM__HELP, calls
' Init with the call parameters and runs it.
' Folders: HELP_GUIDE = the guide root (default: stubs/guide), HELP_WORKDIR = the writable work
' folder (default: ~/.helpviewer); HELP_REMOTE_URL, when set, is stored as the setting
' OPZIONI/HelpRemotoURL (the address of the help web service) and as the form's fallback address.
Imports System.IO
Imports System.Windows.Forms

Public Module Launcher

    Public Function CreaMenu(ByVal strGuide As String, ByVal strWork As String) As CLE__MENU
        Directory.CreateDirectory(strWork)
        Dim oApp As New CLE__APP With {.CmbDir = strGuide, .Dir = strWork, .AscDir = strWork, .NetDir = strWork,
            .ServerDir = strWork, .RptDir = Path.Combine(strWork, "rpt"), .ChildImageDir = Path.Combine(strWork, "images"),
            .ErrorLogFile = Path.Combine(strWork, "errori.log"), .Ditta = "PROVA"}
        oApp.User.Nome = "utente"
        Return New CLE__MENU(oApp, Path.Combine(strWork, "settings.xml"))
    End Function

    ''' <summary>One argument is the context page; three are the candidate pages in order.</summary>
    Public Function CreaHelp(ByVal oMenu As CLE__MENU, ByVal args() As String) As FRM__HELP
        Dim oParam As New CLE__CLDP
        If args.Length = 1 Then oParam.strParam = args(0)
        If args.Length = 3 Then
            oParam.strPar1 = args(0)
            oParam.strPar2 = args(1)
            oParam.strPar3 = args(2)
        End If
        Dim frm As New FRM__HELP
        If Not frm.Init(oMenu, oParam) Then Return Nothing
        Return frm
    End Function

    Public Sub Main(ByVal args() As String)
        Dim strGuide As String = Environment.GetEnvironmentVariable("HELP_GUIDE")
        If String.IsNullOrEmpty(strGuide) Then
            strGuide = AppDomain.CurrentDomain.BaseDirectory
            Do Until Directory.Exists(Path.Combine(strGuide, "guide")) OrElse Path.GetDirectoryName(strGuide) Is Nothing
                strGuide = Path.GetDirectoryName(strGuide.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            strGuide = Path.Combine(strGuide, "guide")
        End If
        Dim strWork As String = Environment.GetEnvironmentVariable("HELP_WORKDIR")
        If String.IsNullOrEmpty(strWork) Then strWork = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".helpviewer")
        Dim oMenu As CLE__MENU = CreaMenu(strGuide, strWork)
        Dim strUrl As String = Environment.GetEnvironmentVariable("HELP_REMOTE_URL")
        If Not String.IsNullOrEmpty(strUrl) Then oMenu.SaveSettingBus("OPZIONI", ".", ".", "HelpRemotoURL", strUrl, " ", "...", "...", "...")
        Application.EnableVisualStyles()
        Dim frm As FRM__HELP = CreaHelp(oMenu, args)
        If frm Is Nothing Then Return
        ' The service's fallback address is this machine's service too, never the maker's.
        If Not String.IsNullOrEmpty(strUrl) Then frm.strWeb = strUrl
        Application.Run(frm)
    End Sub

End Module
