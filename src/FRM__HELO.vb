' Nome dell'opzione da inserire nella pagina in modifica, come span opzione="1" che SalvaHTML
' riconosce e ricostruisce.
Partial Public Class FRM__HELO
    Inherits FRM__CHIL

    ''' <summary>
    ''' Parameter object shared with the caller: bPar1 tells whether the user confirmed, and strPar1
    ''' receives the HTML to insert.
    ''' </summary>
    Public oCallParams As CLE__CLDP

    ''' <summary>
    ''' The form's controls are created here, so Init must run before the form is shown, because the
    ''' Load handler uses edOpzione and oMenu. When Ditta is empty, the company comes from
    ''' oApp.Ditta.
    ''' </summary>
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

    Public Overridable Sub FRM__HELO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This depends on oMenu, which only Init assigns.
            edOpzione.NTSSetParam(oMenu, "Opzione", 0)

            NTSScriptExec("FRM__HELO_Load", Me, Nothing)
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim strOpzione As String
        Try
            ' A blank or spaces-only name shows a message and returns without closing, so
            ' oCallParams stays untouched and the user can retry. For example, " Iva " becomes
            ' "Iva", which is used both as the span's title and as its text.
            strOpzione = edOpzione.Text.Trim
            If strOpzione = "" Then
                oApp.MsgBoxInfo("Indicare il nome dell'opzione.")
                Exit Sub
            End If

            ' The same span, with the same style, that SalvaHTML writes for an option.
            oCallParams.strPar1 = "<SPAN title=""" & strOpzione & """ style=""BACKGROUND: #e9edf4; COLOR: #000000"" opzione=""1"">" & strOpzione & "</SPAN>"
            ' The confirm flag is set only after strPar1 holds the complete span.
            oCallParams.bPar1 = True
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            ' Cancel writes only bPar1, so strPar1 keeps its earlier value.
            oCallParams.bPar1 = False
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
