' Stand-in for Janus.Windows.UI.Tab, UI.StatusBar and UI.Dock: tabs over TabControl, status bar over StatusStrip.
Imports System.ComponentModel

Namespace Janus.Windows.UI.Dock
    Public Enum PanelVisualStyle
        Office2003 = 2
        Office2007 = 5
        Office2010 = 6
    End Enum
End Namespace

Namespace Janus.Windows.UI.Tab

    Public Enum TabVisualStyle
        Office2003 = 2
        Office2007 = 5
    End Enum

    Public Class TabEventArgs
        Inherits EventArgs
    End Class

    Public Class UITabPage
        Inherits TabPage

        Friend Owner As UITab
        Private _visibile As Boolean = True
        Public Property Key As String = ""

        Public Property Selected As Boolean
            Get
                Return Owner IsNot Nothing AndAlso Owner.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Owner IsNot Nothing AndAlso _visibile Then Owner.SelectedTab = Me
            End Set
        End Property
        ' A hidden page leaves the tab strip and comes back at its place.
        Public Property TabVisible As Boolean
            Get
                Return _visibile
            End Get
            Set(ByVal value As Boolean)
                _visibile = value
                If Owner IsNot Nothing Then Owner.MostraPagine()
            End Set
        End Property
    End Class

    Public Class UITabPageCollection
        Private ReadOnly _tab As UITab
        Friend ReadOnly Lista As New List(Of UITabPage)
        Friend Sub New(ByVal t As UITab)
            _tab = t
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As UITabPage
            Get
                For Each p As UITabPage In Lista
                    If String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                For Each p As UITabPage In Lista
                    If String.Equals(p.Name, key, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                Return Nothing
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UITabPage
            Get
                Return Lista(index)
            End Get
        End Property
        Public Sub AddRange(ByVal pages() As UITabPage)
            For Each p As UITabPage In pages
                p.Owner = _tab
                Lista.Add(p)
            Next
            _tab.MostraPagine()
        End Sub
    End Class

    Public Class UITab
        Inherits TabControl
        Implements ISupportInitialize

        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As TabEventArgs)
        Public Shadows ReadOnly Property TabPages As UITabPageCollection
        ''' <summary>
        ''' VisualStyle is only stored here, so the tabs keep the TabControl look, unlike Janus,
        ''' which draws them in the chosen style.
        ''' </summary>
        Public Property VisualStyle As TabVisualStyle
        Public Sub New()
            TabPages = New UITabPageCollection(Me)
        End Sub
        ' A page keeps its index in TabPages while hidden pages are out of the base control's strip.
        Public Shadows Property SelectedIndex As Integer
            Get
                Return TabPages.Lista.IndexOf(TryCast(SelectedTab, UITabPage))
            End Get
            Set(ByVal value As Integer)
                If value >= 0 AndAlso value < TabPages.Lista.Count Then TabPages.Lista(value).Selected = True
            End Set
        End Property

        Friend Sub MostraPagine()
            Dim sel As TabPage = SelectedTab
            Dim visibili As New List(Of TabPage)
            For Each p As UITabPage In TabPages.Lista
                If p.TabVisible Then visibili.Add(p)
            Next
            Dim uguali As Boolean = MyBase.TabPages.Count = visibili.Count
            For i As Integer = 0 To visibili.Count - 1
                If Not uguali Then Exit For
                uguali = MyBase.TabPages(i) Is visibili(i)
            Next
            If uguali Then Return
            MyBase.TabPages.Clear()
            MyBase.TabPages.AddRange(visibili.ToArray())
            If sel IsNot Nothing AndAlso visibili.Contains(sel) Then SelectedTab = sel
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectedTabChanged(Me, New TabEventArgs())
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.UI.StatusBar

    Public Enum StatusBarPanelType
        ProgressBar = 1
    End Enum

    Public Class UIStatusBarFormatStyle
        Public Property FontBold As TriState
        Public Property ForeColor As Color = Color.Empty
    End Class

    ' A panel: text (with image) or a progress bar, by PanelType.
    Public Class UIStatusBarPanel
        Private _valore, _min As Integer
        Private _max As Integer = 100
        Private _visibile As Boolean = True
        Private _testo As String = ""
        Friend Voce As ToolStripItem

        Public Property Key As String = ""
        ''' <summary>
        ''' Width, Image, AutoSize, Alignment, BorderColor and FormatStyle are read only once, when
        ''' AddRange builds the item, so later changes don't show here, unlike Janus; only Text,
        ''' Visible and the progress values reach the item afterwards.
        ''' </summary>
        Public Property Width As Integer = 100
        Public Property PanelType As StatusBarPanelType
        Public Property AutoSize As StatusBarPanelAutoSize
        Public Property BorderColor As Color
        Public Property Alignment As HorizontalAlignment
        Public Property Image As Image
        Public ReadOnly Property FormatStyle As New UIStatusBarFormatStyle

        Public Property Text As String
            Get
                Return _testo
            End Get
            Set(ByVal value As String)
                _testo = value
                If TypeOf Voce Is ToolStripStatusLabel Then Voce.Text = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visibile
            End Get
            Set(ByVal value As Boolean)
                _visibile = value
                If Voce IsNot Nothing Then Voce.Visible = value
            End Set
        End Property
        Public Property ProgressBarMinValue As Integer
            Get
                Return _min
            End Get
            Set(ByVal value As Integer)
                _min = value
                Barra()
            End Set
        End Property
        Public Property ProgressBarMaxValue As Integer
            Get
                Return _max
            End Get
            Set(ByVal value As Integer)
                _max = value
                Barra()
            End Set
        End Property
        Public Property ProgressBarValue As Integer
            Get
                Return _valore
            End Get
            Set(ByVal value As Integer)
                _valore = value
                Barra()
            End Set
        End Property
        Private Sub Barra()
            Dim pb As ToolStripProgressBar = TryCast(Voce, ToolStripProgressBar)
            If pb Is Nothing Then Return
            pb.Minimum = Math.Min(_min, _max)
            pb.Maximum = Math.Max(_min, _max)
            pb.Value = Math.Max(pb.Minimum, Math.Min(pb.Maximum, _valore))
        End Sub

        Friend Function CreaVoce() As ToolStripItem
            If PanelType = StatusBarPanelType.ProgressBar Then
                ' A progress panel is never wider than 300 pixels here, whatever Width says,
                ' unlike Janus, which sizes it by Width.
                Voce = New ToolStripProgressBar() With {.AutoSize = False, .Width = Math.Min(Width, 300)}
                Barra()
            Else
                Dim l As New ToolStripStatusLabel(_testo) With {.Image = Image, .Spring = (AutoSize = StatusBarPanelAutoSize.Spring)}
                l.TextAlign = If(Alignment = HorizontalAlignment.Right, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
                If FormatStyle.ForeColor <> Color.Empty Then l.ForeColor = FormatStyle.ForeColor
                If FormatStyle.FontBold = TriState.True Then l.Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
                If Not l.Spring Then l.AutoSize = False : l.Width = Width
                Voce = l
            End If
            Voce.Visible = _visibile
            Return Voce
        End Function
    End Class

    Public Class UIStatusBarPanelCollection
        Private ReadOnly _bar As UIStatusBar
        Private ReadOnly _l As New List(Of UIStatusBarPanel)
        Friend Sub New(ByVal b As UIStatusBar)
            _bar = b
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As UIStatusBarPanel
            Get
                For Each p As UIStatusBarPanel In _l
                    If String.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                Return Nothing
            End Get
        End Property
        Public Sub AddRange(ByVal panels() As UIStatusBarPanel)
            For Each p As UIStatusBarPanel In panels
                _l.Add(p)
                _bar.Items.Add(p.CreaVoce())
            Next
        End Sub
    End Class

    Public Class UIStatusBar
        Inherits StatusStrip
        Public ReadOnly Property Panels As UIStatusBarPanelCollection
        Public Property VisualStyle As VisualStyle
        Public Sub New()
            Panels = New UIStatusBarPanelCollection(Me)
            SizingGrip = False
        End Sub
    End Class

End Namespace
