' Righe e colonne della tabella da inserire nella pagina in modifica.
Partial Public Class FRM__HELT
    Inherits FRM__CHIL

    Public oCallParams As CLE__CLDP

    ''' <summary>
    ''' Stores the menu, the application taken from it and the shared parameters. It uses Ditta as
    ''' the current company, or oApp.Ditta when Ditta is empty, and builds the controls last. It
    ''' always returns True.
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

    Public Overridable Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim strTabella As New System.Text.StringBuilder
        Try
            ' Each cell holds a non-breaking space, so the empty table keeps its borders visible.
            strTabella.Append("<TABLE border=1>")
            ' Values pass through CInt, so they are rounded. For example, 2 rows and 3 columns
            ' give two TR elements, each holding three cells. A row or column count of zero or
            ' less skips its loop, so zero rows give just the TABLE tags.
            For iRiga As Integer = 1 To CInt(edRighe.Value)
                strTabella.Append("<TR>")
                For iColonna As Integer = 1 To CInt(edColonne.Value)
                    strTabella.Append("<TD>&nbsp;</TD>")
                Next
                strTabella.Append("</TR>")
            Next
            strTabella.Append("</TABLE>")

            ' The caller receives the markup in strPar1. bPar1 = True tells it the dialog was
            ' confirmed.
            oCallParams.strPar1 = strTabella.ToString
            oCallParams.bPar1 = True
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            ' Cancelling only clears bPar1 and leaves strPar1 untouched, so the caller must check
            ' bPar1 before reading strPar1.
            oCallParams.bPar1 = False
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
