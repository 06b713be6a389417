' Scelta di un'immagine della cartella Help\images della guida, con anteprima, da inserire nella
' pagina in modifica.
Partial Public Class FRM__HIMG
    Inherits FRM__CHIL

    ''' <summary>
    ''' Carries the result back to the caller: strPar1 receives the img tag and bPar1 tells whether
    ''' OK was pressed.
    ''' </summary>
    Public oCallParams As CLE__CLDP

    ' Set by the caller after Init, before ShowDialog.
    Public strHelpDirectoryLocal As String = ""
    Public WebBrows As SytaVan.NTSWebBrowser

    ''' <summary>
    ''' Same setup as the other help dialogs: menu, application, parameters and current company,
    ''' falling back to oApp.Ditta. It then builds the controls and always returns True.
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

    Public Overridable Sub FRM__HIMG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim diImages As System.IO.DirectoryInfo
        Try
            liImmagini.NTSSetParam("Immagini")

            ' Extensions are compared without regard to case, as on Windows.
            diImages = New System.IO.DirectoryInfo(strHelpDirectoryLocal & "\Help\images")
            If diImages.Exists Then
                For Each fiFile As System.IO.FileInfo In diImages.GetFiles()
                    ' Only .gif and .jpg files are listed, so .jpeg, .png and other images in the
                    ' folder are skipped. They appear in the order GetFiles returns them, which is
                    ' not sorted.
                    If fiFile.Extension.ToLower = ".gif" Or fiFile.Extension.ToLower = ".jpg" Then
                        liImmagini.Items.Add(fiFile.Name)
                    End If
                Next
            End If
            ' Selecting the first item raises SelectedIndexChanged, which loads its preview. With
            ' no images the list stays unselected, so OK does nothing.
            If liImmagini.Items.Count > 0 Then liImmagini.SelectedIndex = 0

            NTSScriptExec("FRM__HIMG_Load", Me, Nothing)
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub liImmagini_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles liImmagini.SelectedIndexChanged
        Dim imgOld As Image
        Try
            ' The old image is detached before it is disposed, so the PictureBox never paints a
            ' disposed image. This runs before the early exit, so losing the selection also clears
            ' the preview.
            imgOld = picAnteprima.Image
            picAnteprima.Image = Nothing
            If Not imgOld Is Nothing Then imgOld.Dispose()
            If liImmagini.SelectedIndex < 0 Then Exit Sub

            ' Read through a FileStream (which maps the path like every other file access) and
            ' copied into a Bitmap, so the file is not kept open.
            Using fsImage As New System.IO.FileStream(strHelpDirectoryLocal & "\Help\images\" & liImmagini.SelectedItem.ToString, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Using imgFile As Image = Image.FromStream(fsImage)
                    ' An image from FromStream depends on its stream, so only this copy may
                    ' outlive the two Using blocks.
                    picAnteprima.Image = New Bitmap(imgFile)
                End Using
            End Using
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            ' With nothing selected, OK returns without closing, and the dialog stays open.
            If liImmagini.SelectedIndex < 0 Then Exit Sub

            ' The relative form SalvaHTML keeps for the guide's images.
            oCallParams.strPar1 = "<img src=""../images/" & liImmagini.SelectedItem.ToString & """>"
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

    Public Overridable Sub FRM__HIMG_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Disposes the last preview. The selection handler frees a bitmap only when it
            ' replaces it, so the final one is released here.
            If Not picAnteprima.Image Is Nothing Then picAnteprima.Image.Dispose()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
