' Elenco dei backup di una pagina scritti da BackupHTML (oApp.AscDir\help\yyyy\MM\dd\HH\mm\ss\<nome>)
' e recupero di quello scelto in un file temporaneo.
Partial Public Class FRM__HREC
    Inherits FRM__CHIL

    ''' <summary>
    ''' strPar1 brings in the page path. On OK, strPar2 returns the temporary copy and bPar1 tells
    ''' whether OK was pressed.
    ''' </summary>
    Public oCallParams As CLE__CLDP
    ''' <summary>
    ''' Holds the columns data, descr and path, and is bound to liBackup through its DefaultView.
    ''' </summary>
    Public dttBackup As New DataTable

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

    Public Overridable Sub FRM__HREC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            liBackup.NTSSetParam("Backup")
            CaricaBackup()

            ' With no backups the form shows a message and closes. bPar1 is not set on this path.
            If dttBackup.Rows.Count = 0 Then
                oApp.MsgBoxInfo("Nessun backup disponibile per l'argomento selezionato.")
                Me.Close()
                Exit Sub
            End If
            ' Index 0 is the newest backup, because the bound view is sorted by date descending.
            liBackup.SelectedIndex = 0

            NTSScriptExec("FRM__HREC_Load", Me, Nothing)
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills dttBackup with the backups of the page in strPar1, newest first. A file counts when
    ''' its name matches the page's, in any case, and its six parent folders read as a date.
    ''' </summary>
    Public Overridable Sub CaricaBackup()
        Dim strNome As String
        Dim diHelp As System.IO.DirectoryInfo
        Dim dtBackup As Date
        Try
            ' Columns are added on every call, so this method runs once per form. A second call
            ' fails on the duplicate column names and ends in the Catch.
            dttBackup.Columns.Add("data", GetType(Date))
            dttBackup.Columns.Add("descr", GetType(String))
            dttBackup.Columns.Add("path", GetType(String))

            ' Backslashes become the platform separator, so GetFileName takes the last segment.
            ' For example, help\it\page.htm gives page.htm. A path ending in a separator yields no
            ' name, and nothing is searched.
            strNome = System.IO.Path.GetFileName(oCallParams.strPar1.Replace("\", System.IO.Path.DirectorySeparatorChar))
            diHelp = New System.IO.DirectoryInfo(oApp.AscDir & "\help")
            If strNome <> "" AndAlso diHelp.Exists Then
                ' Every file under AscDir\help is scanned, at any depth. The date check below
                ' keeps only those inside six dated folders.
                For Each fiFile As System.IO.FileInfo In diHelp.GetFiles("*", System.IO.SearchOption.AllDirectories)
                    If String.Equals(fiFile.Name, strNome, StringComparison.OrdinalIgnoreCase) Then
                        Dim strData As String = ""
                        Dim diCur As System.IO.DirectoryInfo = fiFile.Directory
                        ' Walks up six folders, prepending each name, so the yyyy\MM\dd\HH\mm\ss
                        ' folders join into a 14-digit string. Fewer than six ancestors, a
                        ' one-digit folder or a non-numeric name breaks the pattern, so
                        ' TryParseExact fails and the file is skipped.
                        For i As Integer = 1 To 6
                            If diCur Is Nothing Then Exit For
                            strData = diCur.Name & strData
                            diCur = diCur.Parent
                        Next
                        If Date.TryParseExact(strData, "yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtBackup) Then
                            ' InvariantCulture keeps the / and : separators literal whatever the
                            ' regional settings are.
                            dttBackup.Rows.Add(dtBackup, dtBackup.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture), fiFile.FullName)
                        End If
                    End If
                Next
            End If
            ' The sort applies only to the view, not to the table's rows. That is why the list is
            ' bound to DefaultView.
            dttBackup.DefaultView.Sort = "data DESC"

            liBackup.DataSource = dttBackup.DefaultView
            liBackup.DisplayMember = "descr"
            liBackup.ValueMember = "path"
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim strTemp As String
        Try
            If liBackup.SelectedIndex < 0 Then Exit Sub

            ' The caller replaces the page with this copy and deletes it afterwards.
            strTemp = System.IO.Path.GetTempFileName()
            ' Copying keeps the backup in place. Overwrite must be True because GetTempFileName
            ' has already created the empty file.
            System.IO.File.Copy(liBackup.SelectedValue.ToString, strTemp, True)

            oCallParams.strPar2 = strTemp
            oCallParams.bPar1 = True
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            ' Cancelling only sets bPar1 to False. strPar2 is left unchanged.
            oCallParams.bPar1 = False
            Me.Close()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
