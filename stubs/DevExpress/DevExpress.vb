' Stand-in for the DevExpress WinForms controls: only the types and members that FRM__HELP names,
' built on the matching Windows Forms controls.

Namespace DevExpress.Utils
    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseImage As Boolean
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
    End Class

    Public Class AppearanceObject
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property Font As Font
        Public Property GradientMode As Drawing2D.LinearGradientMode
        Public ReadOnly Property Options As New AppearanceOptions

        ''' <summary>
        ''' GradientMode is ignored and the fill is always one solid colour, unlike DevExpress,
        ''' which can paint a gradient from BackColor to BackColor2 in the given mode.
        ''' </summary>
        Public Sub DrawBackground(ByVal cache As GraphicsCache, ByVal bounds As Rectangle)
            Using br As New SolidBrush(If(BackColor.IsEmpty, SystemColors.Window, BackColor))
                cache.Graphics.FillRectangle(br, bounds)
            End Using
        End Sub
    End Class

    Public Class GraphicsCache
        Public ReadOnly Property Graphics As Graphics
        Public Sub New(ByVal g As Graphics)
            Graphics = g
        End Sub
    End Class
End Namespace

Namespace DevExpress.LookAndFeel
    Public Enum LookAndFeelStyle
        Flat
        UltraFlat
        Style3D
        Office2003
        Skin
    End Enum

    Public Class UserLookAndFeel
        ''' <summary>
        ''' The style is only stored and nothing is painted from it in this stub, unlike DevExpress,
        ''' where Style changes how the control is drawn.
        ''' </summary>
        Public Property Style As LookAndFeelStyle
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
        Style3D
        Office2003
    End Enum

    Public Enum ButtonPredefines
        Combo
        Ellipsis
        Glyph
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Class EditorButton
        Public ReadOnly Property Kind As ButtonPredefines
        Public Sub New(ByVal kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits List(Of EditorButton)
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    ''' <summary>Editor settings; changes that show on screen are passed to the owning control.</summary>
    Public Class RepositoryItem
        Implements ISupportInitialize
        Protected ReadOnly Owner As Control
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property AppearanceDisabled As New DevExpress.Utils.AppearanceObject
        Public Sub New(ByVal owner As Control)
            Me.Owner = owner
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ' Only the font reaches the owner here; BackColor, ForeColor and AppearanceDisabled
            ' are never applied, unlike DevExpress, which uses them when painting the editor.
            If Appearance.Options.UseFont AndAlso Appearance.Font IsNot Nothing Then Owner.Font = Appearance.Font
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Public Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub
        Public Property MaxLength As Integer
            Get
                Return CType(Owner, TextBox).MaxLength
            End Get
            Set(ByVal value As Integer)
                CType(Owner, TextBox).MaxLength = value
            End Set
        End Property
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItem
        Public Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub
        Public ReadOnly Property Buttons As New Controls.EditorButtonCollection
        Public Property DropDownRows As Integer
            Get
                Return CType(Owner, ComboBox).MaxDropDownItems
            End Get
            Set(ByVal value As Integer)
                CType(Owner, ComboBox).MaxDropDownItems = Math.Min(Math.Max(value, 1), 100)
            End Set
        End Property
        ''' <summary>
        ''' Stored but without effect: the combo is always a drop-down list where nothing can be
        ''' typed, unlike DevExpress, where Standard lets the user type text.
        ''' </summary>
        Public Property TextEditStyle As Controls.TextEditStyles
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Public Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub
        Public Property Caption As String
            Get
                Return Owner.Text
            End Get
            Set(ByVal value As String)
                Owner.Text = value
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Class SimpleButton
        Inherits Button
        Private ReadOnly tip As New ToolTip
        Private strToolTip As String = ""
        Public Property ToolTip As String
            Get
                Return strToolTip
            End Get
            Set(ByVal value As String)
                strToolTip = value
                tip.SetToolTip(Me, value)
            End Set
        End Property
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        ''' <summary>
        ''' Shadows the Windows Forms border, so the value is only stored and the panel shows no
        ''' border, unlike DevExpress, which draws the chosen border style.
        ''' </summary>
        Public Shadows Property BorderStyle As Controls.BorderStyles
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckEdit
        Inherits CheckBox
        Public ReadOnly Property Properties As Repository.RepositoryItemCheckEdit
        Public Sub New()
            Properties = New Repository.RepositoryItemCheckEdit(Me)
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextBox
        Public ReadOnly Property Properties As Repository.RepositoryItemTextEdit
        Public Sub New()
            Properties = New Repository.RepositoryItemTextEdit(Me)
        End Sub
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = If(value Is Nothing, "", value.ToString)
            End Set
        End Property
    End Class

    Public Class MemoEdit
        Inherits TextEdit
        Public Sub New()
            Multiline = True
            ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        End Sub
    End Class

    Public Delegate Sub ListBoxDrawItemEventHandler(ByVal sender As Object, ByVal e As ListBoxDrawItemEventArgs)

    Public Class ListBoxDrawItemEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As Object
        Public ReadOnly Property Appearance As DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Cache As DevExpress.Utils.GraphicsCache
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Graphics As Graphics
        Public Property Handled As Boolean
        Public Sub New(ByVal item As Object, ByVal appearance As DevExpress.Utils.AppearanceObject, ByVal g As Graphics, ByVal bounds As Rectangle)
            Me.Item = item
            Me.Appearance = appearance
            Me.Graphics = g
            Me.Bounds = bounds
            Cache = New DevExpress.Utils.GraphicsCache(g)
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down list bound to a table; binding leaves it with no selection, and neither binding nor
    ''' changes between BeginInit and EndInit raise SelectedIndexChanged.
    ''' </summary>
    Public Class ComboBoxEdit
        Inherits ComboBox
        Implements ISupportInitialize
        Private bBinding As Boolean = False
        Private bInit As Boolean = False
        Public ReadOnly Property Properties As Repository.RepositoryItemComboBox
        Public Shadows Event DrawItem As ListBoxDrawItemEventHandler

        Public Sub New()
            Properties = New Repository.RepositoryItemComboBox(Me)
            DropDownStyle = ComboBoxStyle.DropDownList
            DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        End Sub

        Private Sub Bind(ByVal act As Action)
            bBinding = True
            Try
                act()
                If MyBase.DataSource IsNot Nothing Then MyBase.SelectedIndex = -1
            Finally
                bBinding = False
            End Try
        End Sub

        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(ByVal value As Object)
                Bind(Sub() MyBase.DataSource = value)
            End Set
        End Property

        Public Shadows Property ValueMember As String
            Get
                Return MyBase.ValueMember
            End Get
            Set(ByVal value As String)
                Bind(Sub() MyBase.ValueMember = value)
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return MyBase.DisplayMember
            End Get
            Set(ByVal value As String)
                Bind(Sub() MyBase.DisplayMember = value)
            End Set
        End Property

        ''' <summary>The value of the chosen row, "" when nothing is chosen.</summary>
        Public Shadows Property SelectedValue As Object
            Get
                If MyBase.DataSource Is Nothing OrElse MyBase.SelectedIndex < 0 Then Return ""
                Return MyBase.SelectedValue
            End Get
            Set(ByVal value As Object)
                If MyBase.DataSource Is Nothing Then Return
                If value Is Nothing OrElse value.ToString = "" Then
                    MyBase.SelectedIndex = -1
                Else
                    MyBase.SelectedValue = value.ToString
                End If
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            If Not bBinding AndAlso Not bInit Then MyBase.OnSelectedIndexChanged(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            bInit = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            bInit = False
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            If e.Index < 0 Then Return
            Dim arg As New ListBoxDrawItemEventArgs(GetItemText(Items(e.Index)), New DevExpress.Utils.AppearanceObject With {.BackColor = e.BackColor}, e.Graphics, e.Bounds)
            RaiseEvent DrawItem(Me, arg)
            If Not arg.Handled Then
                e.DrawBackground()
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left)
            End If
        End Sub
    End Class

    Public Class ListBoxControl
        Inherits ListBox
        Implements ISupportInitialize
        ''' <summary>
        ''' Only stored, so no tooltips appear, unlike DevExpress, which can show them for list
        ''' items.
        ''' </summary>
        Public Property ShowToolTips As Boolean
        ''' <summary>Takes the height its callers set, inside a one-pixel border.</summary>
        Public Sub New()
            IntegralHeight = False
            BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub
        Public ReadOnly Property ItemCount As Integer
            Get
                Return Items.Count
            End Get
        End Property
        ''' <summary>With no data source the value is the chosen item itself.</summary>
        Public Shadows ReadOnly Property SelectedValue As Object
            Get
                If DataSource Is Nothing Then Return SelectedItem
                Return MyBase.SelectedValue
            End Get
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraTab
    Public Delegate Sub TabPageChangedEventHandler(ByVal sender As Object, ByVal e As TabPageChangedEventArgs)

    Public Class TabPageChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
        Public Sub New(ByVal prevPage As XtraTabPage, ByVal page As XtraTabPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub
    End Class

    Public Class XtraTabPage
        Inherits TabPage
        ''' <summary>
        ''' Only stored, so no image appears on the tab header, unlike DevExpress, which draws it
        ''' there.
        ''' </summary>
        Public Property Image As Image
    End Class

    ''' <summary>Raises SelectedPageChanged for changes made after its initialisation.</summary>
    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize
        Private bInit As Boolean = False
        Private pagPrev As XtraTabPage = Nothing
        Public Event SelectedPageChanged As TabPageChangedEventHandler

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(ByVal value As XtraTabPage)
                SelectedTab = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            bInit = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            bInit = False
            pagPrev = SelectedTabPage
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If bInit OrElse SelectedTabPage Is pagPrev Then Return
            Dim pagOld As XtraTabPage = pagPrev
            pagPrev = SelectedTabPage
            If pagPrev IsNot Nothing Then RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs(pagOld, pagPrev))
        End Sub
    End Class
End Namespace
