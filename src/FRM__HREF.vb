' Scelta di una pagina della cartella html della guida e del testo del collegamento da inserire
' nella pagina in modifica.
Partial Public Class FRM__HREF
    Inherits FRM__CHIL

    Public oCallParams As CLE__CLDP

    ' Set by the caller after Init, before ShowDialog: the guide's main folder (ending with the
    ' separator) and the separator itself.
    Public strMainDir As String = ""
    Public strSep As String = "\"

    ' The page name last proposed as text, so a text typed by the user is not overwritten.
    Private strTestoProposto As String = ""

    Public Overloads Function Init(ByRef Menu As CLE__MENU, ByRef Param As CLE__CLDP, Optional ByVal Ditta As String = "", Optional ByRef SharedControls As CLE__EVNT = Nothing) As Boolean

        oMenu = Menu
        oApp = oMenu.App

        oCallParams = Param

        If Ditta <> "" Then
            Me.DittaCorrente = Ditta
        Else
            Me.DittaCorrente = oApp.Ditta
        End If

        Me.InitializeComponent()

        Return True

    End Function

    Public Overridable Sub FRM__HREF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim diHtml As System.IO.DirectoryInfo
        Try
            liPagine.NTSSetParam("Pagine")
            edTesto.NTSSetParam(oMenu, "Testo del collegamento", 0)

            ' .htm and .html pages, the extension compared without regard to case.
            diHtml = New System.IO.DirectoryInfo(strMainDir & "html")
            If diHtml.Exists Then
                For Each fiFile As System.IO.FileInfo In diHtml.GetFiles()
                    If fiFile.Extension.ToLower.StartsWith(".htm") Then
                        liPagine.Items.Add(fiFile.Name)
                    End If
                Next
            End If

            NTSScriptExec("FRM__HREF_Load", Me, Nothing)
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub liPagine_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles liPagine.SelectedIndexChanged
        Try
            If liPagine.SelectedIndex < 0 Then Exit Sub
            ' The page name is proposed only while the text is empty or still the last proposal.
            If edTesto.Text.Trim = "" Or edTesto.Text = strTestoProposto Then
                strTestoProposto = liPagine.SelectedItem.ToString
                edTesto.Text = strTestoProposto
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            If liPagine.SelectedIndex < 0 Or edTesto.Text.Trim = "" Then
                oApp.MsgBoxInfo("Scegliere una pagina e indicare il testo del collegamento.")
                Exit Sub
            End If

            ' Pages link each other by file name alone: they share the html folder.
            oCallParams.strPar1 = "<A href=""" & liPagine.SelectedItem.ToString & """>" & edTesto.Text.Trim & "</A>"
            oCallParams.bPar1 = True
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            oCallParams.bPar1 = False
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
