' Stand-in for the host framework's base child form and its dialogs: what a child program such as
' FRM__HELP inherits from the host.

Public Class FRM__CHIL
    Inherits Form

    Public oApp As CLE__APP
    Public oMenu As CLE__MENU
    Public DittaCorrente As String = ""
    Public GctlTipoDoc As String = ""
    Public NTSScript As Object = Nothing
    Public bRemoting As Boolean = False
    Public strRemoteServer As String = ""
    Public strRemotePort As String = ""
    Public frmPopup As New NTSPanel
    Public frmAuto As New NTSPanel
    Public dttSmartArt As New DataTable
    Private bActivatedFirst As Boolean = False

    ''' <summary>Raised once, the first time the form is activated or shown.</summary>
    Public Event ActivatedFirst(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        KeyPreview = True
    End Sub

    Private Sub AlzaActivatedFirst()
        If bActivatedFirst OrElse IsDisposed OrElse Not Visible Then Return
        bActivatedFirst = True
        RaiseEvent ActivatedFirst(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        AlzaActivatedFirst()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        AlzaActivatedFirst()
    End Sub

    Public Overridable Sub GestisciEventiEntity(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>Begins (bEnd False) or ends the initialisation of every control below ctrl.</summary>
    Public Overridable Sub InitControlsBeginEndInit(ByVal ctrl As Control, ByVal bEnd As Boolean)
        For Each ctrlChild As Control In ctrl.Controls
            If TypeOf ctrlChild Is System.ComponentModel.ISupportInitialize Then
                If bEnd Then
                    CType(ctrlChild, System.ComponentModel.ISupportInitialize).EndInit()
                Else
                    CType(ctrlChild, System.ComponentModel.ISupportInitialize).BeginInit()
                End If
            End If
            InitControlsBeginEndInit(ctrlChild, bEnd)
        Next
    End Sub

    ''' <summary>Applies the user's roles to the controls; every user here may use everything.</summary>
    Public Overridable Sub GctlSetRoules()
    End Sub

    Public Overridable Sub GctlSetVisEnab(ByVal ctrl As Control, ByVal bVisEnab As Boolean)
        ctrl.Visible = bVisEnab
        ctrl.Enabled = bVisEnab
    End Sub

    ''' <summary>Customer scripts are not part of this host: nothing runs.</summary>
    Public Overridable Function NTSScriptExec(ByVal strEvent As String, ByVal oSender As Object, ByVal oParams As Object) As Object
        Return Nothing
    End Function

    Public Overridable Sub NTSKeyUpF1Disable()
    End Sub

    Public Overridable Sub NTSKeyDownEnterNotEmulateTabNow()
    End Sub

    Public Function NTSFindControlByName(ByVal ctrlParent As Control, ByVal strName As String) As Control
        Dim ctrls() As Control = ctrlParent.Controls.Find(strName, True)
        If ctrls.Length = 0 Then Return Nothing
        Return ctrls(0)
    End Function

    ''' <summary>Creates the child form whose class has the given name.</summary>
    Public Function NTSNewFormModal(ByVal strClass As String) As Object
        For Each asm As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim tp As Type = asm.GetType("SytaVan." & strClass, False, True)
            If tp IsNot Nothing Then Return Activator.CreateInstance(tp)
        Next
        Throw New TypeLoadException("Form " & strClass & " not found")
    End Function
End Class

''' <summary>The host's message box: a modal form with OK, or Yes and No.</summary>
Public Class NTSMessageBox
    Inherits Form

    Public Shared Function Mostra(ByVal strText As String, ByVal strTitle As String, ByVal buttons As MessageBoxButtons, ByVal bDefYes As Boolean) As DialogResult
        Using frm As New NTSMessageBox
            frm.Text = strTitle
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ClientSize = New Size(420, 150)
            frm.Controls.Add(New Label With {.Name = "lbText", .Text = strText, .Location = New Point(12, 12), .Size = New Size(396, 90)})
            If buttons = MessageBoxButtons.YesNo Then
                Dim cmdYes As New Button With {.Name = "cmdYes", .Text = "Sì", .DialogResult = DialogResult.Yes, .Location = New Point(236, 112)}
                Dim cmdNo As New Button With {.Name = "cmdNo", .Text = "No", .DialogResult = DialogResult.No, .Location = New Point(324, 112)}
                frm.Controls.AddRange({cmdYes, cmdNo})
                frm.AcceptButton = If(bDefYes, cmdYes, cmdNo)
                frm.CancelButton = cmdNo
            Else
                Dim cmdOk As New Button With {.Name = "cmdOk", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(324, 112)}
                frm.Controls.Add(cmdOk)
                frm.AcceptButton = cmdOk
                frm.CancelButton = cmdOk
            End If
            Return frm.ShowDialog()
        End Using
    End Function
End Class

''' <summary>The host's input box: a prompt, a text box, OK and Annulla.</summary>
Public Class NTSInputBox
    Inherits Form

    Public Shared Function Chiedi(ByVal strPrompt As String, ByVal strDefault As String) As String
        Using frm As New NTSInputBox
            frm.Text = "Input"
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ClientSize = New Size(420, 130)
            Dim edText As New TextBox With {.Name = "edText", .Text = strDefault, .Location = New Point(12, 56), .Width = 396}
            Dim cmdOk As New Button With {.Name = "cmdOk", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(236, 92)}
            Dim cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Annulla", .DialogResult = DialogResult.Cancel, .Location = New Point(324, 92)}
            frm.Controls.AddRange({New Label With {.Text = strPrompt, .Location = New Point(12, 12), .Size = New Size(396, 40)}, edText, cmdOk, cmdCancel})
            frm.AcceptButton = cmdOk
            frm.CancelButton = cmdCancel
            If frm.ShowDialog() <> DialogResult.OK Then Return ""
            Return edText.Text
        End Using
    End Function
End Class

''' <summary>The host's file dialog, remembering the menu it was opened from.</summary>
Public Class NTSOpenFileDialog
    Private ReadOnly dlg As New OpenFileDialog
    Public oMenu As CLE__MENU

    Public Property Filter As String
        Get
            Return dlg.Filter
        End Get
        Set(ByVal value As String)
            dlg.Filter = value
        End Set
    End Property

    Public Property InitialDirectory As String
        Get
            Return dlg.InitialDirectory
        End Get
        Set(ByVal value As String)
            dlg.InitialDirectory = value
        End Set
    End Property

    Public ReadOnly Property FileName As String
        Get
            Return dlg.FileName
        End Get
    End Property

    Public Function ShowDialog() As DialogResult
        Return dlg.ShowDialog()
    End Function
End Class

Public Class NTSSendKeys
    Public Shared Sub Send(ByVal iWait As Integer, ByVal strKeys As String)
        SendKeys.SendWait(strKeys)
    End Sub
End Class
