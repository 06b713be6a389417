' Stand-in for the host framework's NTS controls, built on the DevExpress stand-ins.

Public Class NTSButton
    Inherits DevExpress.XtraEditors.SimpleButton
    Public Property ImageText As String = ""
    Public Property NTSContextMenu As Object
End Class

Public Class NTSPanel
    Inherits DevExpress.XtraEditors.PanelControl
    Public Property NTSActiveTrasparency As Boolean
    ''' <summary>Where AllowDrop is on, dragged files are accepted as a copy.</summary>
    Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
        If AllowDrop AndAlso e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
        MyBase.OnDragEnter(e)
    End Sub
End Class

Public Class NTSTabControl
    Inherits DevExpress.XtraTab.XtraTabControl
End Class

Public Class NTSTabPage
    Inherits DevExpress.XtraTab.XtraTabPage
    Public Property Enable As Boolean = True
End Class

Public Class NTSTreeView
    Inherits TreeView
End Class

Public Class NTSSplitter
    Inherits Splitter
End Class

Public Class NTSComboBox
    Inherits DevExpress.XtraEditors.ComboBoxEdit
    Public Property NTSDbField As String = ""
    Public Sub NTSSetParam(ByVal strDescr As String)
        AccessibleName = strDescr
    End Sub
End Class

Public Class NTSCheckBox
    Inherits DevExpress.XtraEditors.CheckEdit
    Public Property NTSCheckValue As String = "S"
    Public Property NTSUnCheckValue As String = "N"
    Public Sub NTSSetParam(ByVal Menu As CLE__MENU, ByVal strDescr As String, ByVal strCheck As String, ByVal strUnCheck As String)
        AccessibleName = strDescr
        NTSCheckValue = strCheck
        NTSUnCheckValue = strUnCheck
    End Sub
End Class

Public Class NTSTextBoxStr
    Inherits DevExpress.XtraEditors.TextEdit
    Public Property NTSDbField As String = ""
    Public Property NTSForzaVisZoom As Boolean
    Public Property NTSOldValue As String = ""
    Public Property TextStr As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property
    ''' <summary>A maximum length of 0 leaves the length as it is.</summary>
    Public Sub NTSSetParam(ByVal Menu As CLE__MENU, ByVal strDescr As String, ByVal iMaxLen As Integer)
        AccessibleName = strDescr
        If iMaxLen > 0 Then MaxLength = iMaxLen
    End Sub
End Class

Public Class NTSListBox
    Inherits DevExpress.XtraEditors.ListBoxControl
    Public Property NTSDbField As String = ""
    Public Sub NTSSetParam(ByVal strDescr As String)
        AccessibleName = strDescr
    End Sub
End Class

Public Class NTSMemoBox
    Inherits DevExpress.XtraEditors.MemoEdit
    Public Property NTSDbField As String = ""
End Class
