Imports System.Linq

''' <summary>
''' The test bench: opens FRM__HELP as the launcher does, on a copy of the sample guide and a fresh
''' work folder, pumps its messages and answers the modal dialogs it opens.
''' </summary>
Public Module Banco

    Public ReadOnly RepoDir As String = TrovaRepo()
    Private ReadOnly lstRisposte As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Public ReadOnly Inattesi As New List(Of String)
    Private WithEvents tmRisposte As Timer

    Private ReadOnly strAperti As String = PreparaApertura()

    ''' <summary>Puts first on PATH a desktop opener (xdg-open) that notes what it is asked to open.</summary>
    Private Function PreparaApertura() As String
        Dim strBin As String = NuovaCartella()
        Dim strLog As String = Path.Combine(strBin, "aperti.txt")
        File.WriteAllText(Path.Combine(strBin, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" >> '" & strLog & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(strBin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return strLog
    End Function

    ''' <summary>The files opened with the desktop's opener so far, waiting a little for the last one.</summary>
    Public Function Aperti(Optional ByVal iAttesi As Integer = 1) As String()
        For i As Integer = 1 To 30
            If File.Exists(strAperti) AndAlso File.ReadAllLines(strAperti).Length >= iAttesi Then Exit For
            Attendi(100)
        Next
        Return If(File.Exists(strAperti), File.ReadAllLines(strAperti), New String() {})
    End Function

    Public Sub AzzeraAperti()
        File.Delete(strAperti)
    End Sub

    Private Function TrovaRepo() As String
        Dim strDir As String = TestContext.CurrentContext.TestDirectory
        Do Until Directory.Exists(Path.Combine(strDir, "stubs", "guide"))
            strDir = Path.GetDirectoryName(strDir)
        Loop
        Return strDir
    End Function

    Public Function NuovaCartella() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "helptest", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>A copy of the sample guide (with its help -> Help link) that a test may change.</summary>
    Public Function NuovaGuida() As String
        Dim strDir As String = NuovaCartella()
        Process.Start("cp", "-a """ & Path.Combine(RepoDir, "stubs", "guide") & "/."" """ & strDir & """").WaitForExit()
        Return strDir
    End Function

    Public Function NuovoMenu(Optional ByVal strGuide As String = Nothing, Optional ByVal strWork As String = Nothing) As CLE__MENU
        Return Launcher.CreaMenu(If(strGuide, NuovaGuida()), If(strWork, NuovaCartella()))
    End Function

    ''' <summary>Creates, initialises and shows the viewer as the launcher does, and lets it settle.</summary>
    Public Function Apri(ByVal oMenu As CLE__MENU, ByVal ParamArray args() As String) As FRM__HELP
        Dim frm As FRM__HELP = Launcher.CreaHelp(oMenu, args)
        AvviaRisposte()
        frm.Show()
        Attendi()
        Return frm
    End Function

    Public Sub Attendi(Optional ByVal iMs As Integer = 300)
        Dim t As Date = Now.AddMilliseconds(iMs)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < t
    End Sub

    ''' <summary>Queues the answer to the next modal form of type T that opens.</summary>
    Public Sub Rispondi(Of T As Form)(ByVal azione As Action(Of T))
        Rispondi(Function(f) TypeOf f Is T, Sub(f) azione(CType(f, T)))
    End Sub

    ''' <summary>Queues the answer to the next modal form that the test recognises.</summary>
    Public Sub Rispondi(ByVal riconosci As Func(Of Form, Boolean), ByVal azione As Action(Of Form))
        lstRisposte.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(riconosci, azione))
        AvviaRisposte()
    End Sub

    Private Sub AvviaRisposte()
        If tmRisposte Is Nothing Then
            tmRisposte = New Timer With {.Interval = 100}
            tmRisposte.Start()
        End If
    End Sub

    ''' <summary>Answers a host message box or input box by the name of its button.</summary>
    Public Sub RispondiMsg(ByVal strButton As String)
        Rispondi(Of NTSMessageBox)(Sub(f) Premi(f, strButton))
    End Sub

    Public Sub RispondiInput(ByVal strText As String)
        Rispondi(Of NTSInputBox)(Sub(f)
                                     f.Controls("edText").Text = strText
                                     Premi(f, "cmdOk")
                                 End Sub)
    End Sub

    ''' <summary>Answers Mono's file dialog: types the path into the file name box and presses Open.</summary>
    Public Sub RispondiFile(ByVal strFile As String)
        Rispondi(Function(f) TypeOf Dialogo(f) Is FileDialog,
                 Sub(f)
                     Dim ctrls As List(Of Control) = Tutti(f)
                     ctrls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                     ctrls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                 End Sub)
    End Sub

    ''' <summary>Answers Mono's print dialog with OK. The printing that this starts stops at its
    ''' first event, where stampata runs, so no printer is needed.</summary>
    Public Sub RispondiStampa(ByVal stampata As Action)
        Rispondi(Function(f) TypeOf Dialogo(f) Is PrintDialog,
                 Sub(f)
                     Dim doc As Drawing.Printing.PrintDocument = CType(Dialogo(f), PrintDialog).Document
                     Dim inizio As Drawing.Printing.PrintEventHandler = Nothing
                     inizio = Sub(s, e)
                                  e.Cancel = True
                                  RemoveHandler doc.BeginPrint, inizio
                                  stampata()
                              End Sub
                     AddHandler doc.BeginPrint, inizio
                     CType(f.AcceptButton, Button).PerformClick()
                 End Sub)
    End Sub

    ''' <summary>The common dialog (file, print) whose form Mono shows.</summary>
    Private Function Dialogo(ByVal f As Form) As Object
        Dim fi As Reflection.FieldInfo = f.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(fi Is Nothing, Nothing, fi.GetValue(f))
    End Function

    Private Function Tutti(ByVal ctrl As Control) As List(Of Control)
        Dim lst As New List(Of Control)
        For Each c As Control In ctrl.Controls
            lst.Add(c)
            lst.AddRange(Tutti(c))
        Next
        Return lst
    End Function

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal strName As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11.so.6" (ByVal dpy As IntPtr, ByVal win As IntPtr, ByVal iRevert As Integer, ByVal iTime As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal dpy As IntPtr) As Integer
    Private dpyTastiera As IntPtr

    ''' <summary>Gives the form the keyboard, as a click on its window does, and types the keys
    ''' through the message queue into its focused control (Mono's SendKeys goes to the window
    ''' that has the X input focus).</summary>
    Public Sub Digita(ByVal frm As Form, ByVal strTasti As String)
        If dpyTastiera = IntPtr.Zero Then dpyTastiera = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(dpyTastiera, frm.Handle, 2, IntPtr.Zero)
        XFlush(dpyTastiera)
        Attendi(50)
        SendKeys.SendWait(strTasti)
        Attendi(150)
    End Sub

    Public Sub Premi(ByVal frm As Control, ByVal strButton As String)
        CType(frm.Controls.Find(strButton, True)(0), Button).PerformClick()
    End Sub

    Public ReadOnly Property RisposteAperte As Integer
        Get
            Return lstRisposte.Count
        End Get
    End Property

    Private dicAperti As New Dictionary(Of Form, Date)

    ''' <summary>Answers queued forms in order; a modal form nobody answers is closed after 5 s and noted.</summary>
    Private Sub tmRisposte_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmRisposte.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not frm.Modal OrElse Not frm.Visible Then Continue For
            If lstRisposte.Count > 0 AndAlso lstRisposte(0).Key(frm) Then
                Dim az As Action(Of Form) = lstRisposte(0).Value
                lstRisposte.RemoveAt(0)
                dicAperti.Remove(frm)
                az(frm)
                Return
            End If
            If Not dicAperti.ContainsKey(frm) Then dicAperti(frm) = Now
            If Now > dicAperti(frm).AddSeconds(5) Then
                Inattesi.Add(frm.GetType.Name & ": " & String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                dicAperti.Remove(frm)
                frm.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>Closes every form left open and checks that nothing went wrong unseen.</summary>
    Public Sub Chiudi(ByVal oMenu As CLE__MENU)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            frm.Close()
            frm.Dispose()
        Next
        Attendi(100)
        Dim strLog As String = oMenu.App.ErrorLogFile
        Dim strErr As String = If(File.Exists(strLog), File.ReadAllText(strLog), "")
        Dim strInattesi As String = String.Join("; ", Inattesi)
        Dim iRisposte As Integer = lstRisposte.Count
        Inattesi.Clear()
        lstRisposte.Clear()
        Assert.That(iRisposte, [Is].EqualTo(0), "expected dialogs that never opened")
        Assert.That(strInattesi, [Is].Empty, "dialogs nobody answered")
        Assert.That(strErr, [Is].Empty, "error log")
    End Sub

End Module
