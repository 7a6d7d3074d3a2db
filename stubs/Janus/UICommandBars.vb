' Stand-in for Janus.Windows.UI and UI.CommandBars: commands shown as ToolStrip menus and toolbars, raising CommandClick.
Imports System.ComponentModel

Namespace Janus.Windows.UI

    Public Enum InheritableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum
    Public Enum TriState
        [Default] = 0
        [True] = 1
    End Enum
    Public Enum VisualStyle
        Standard = 0
        Office2003 = 2
        Office2007 = 5
        Office2010 = 6
    End Enum
    Public Enum DropDownAnimation
        Office = 1
    End Enum

End Namespace

Namespace Janus.Windows.UI.CommandBars

    Public Enum CommandBarType
        Menu = 1
        MenuBar = 2
    End Enum
    Public Enum CommandStyle
        [Default] = 0
        ImageAndText = 1
        Text = 2
    End Enum
    Public Enum CommandType
        Command = 0
        Separator = 1
        Container = 2
        All = 3
    End Enum

    Public Class CommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property Command As UICommand
        Public Sub New(ByVal c As UICommand)
            Command = c
        End Sub
    End Class

    ' A command; those in bars and menus name, by Key, the command of the manager that holds text, state and children.
    Public Class UICommand
        Inherits Component

        Private _enabled As InheritableBoolean = InheritableBoolean.Default
        Private _visible As InheritableBoolean = InheritableBoolean.Default
        Friend Manager As UICommandManager

        Public Property Key As String
        Public Property Name As String
        Public Property Text As String = ""
        Public Property ImageIndex As Integer = -1
        Public Property CommandType As CommandType = CommandType.Command
        Public Property ToolTipText As String = ""
        Public Property IsEditableControl As InheritableBoolean
        Public Property Shortcut As Shortcut = Shortcut.None
        Public ReadOnly Property Commands As New UICommandCollection()

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
        Public Property Enabled As InheritableBoolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As InheritableBoolean)
                _enabled = value
                If Manager IsNot Nothing Then Manager.AggiornaStato()
            End Set
        End Property
        Public Property Visible As InheritableBoolean
            Get
                Return _visible
            End Get
            Set(ByVal value As InheritableBoolean)
                _visible = value
                If Manager IsNot Nothing Then Manager.AggiornaStato()
            End Set
        End Property
        Public ReadOnly Property IsEnabled As Boolean
            Get
                Return _enabled <> InheritableBoolean.False
            End Get
        End Property
    End Class

    Public Class UICommandCollection
        Private ReadOnly _l As New List(Of UICommand)
        Friend Manager As UICommandManager
        Default Public ReadOnly Property Item(ByVal key As String) As UICommand
            Get
                Return Trova(key)
            End Get
        End Property
        Public Sub AddRange(ByVal commands() As UICommand)
            For Each c As UICommand In commands
                _l.Add(c)
                If Manager IsNot Nothing Then c.Manager = Manager
            Next
        End Sub
        Friend Function Trova(ByVal key As String) As UICommand
            For Each c As UICommand In _l
                If String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
        Friend ReadOnly Property Lista As List(Of UICommand)
            Get
                Return _l
            End Get
        End Property
    End Class

    ' Builds ToolStrip items for commands and keeps their state in line with the manager's commands.
    Friend Module Voci
        Friend Function Master(ByVal m As UICommandManager, ByVal c As UICommand) As UICommand
            If m Is Nothing Then Return c
            Dim t As UICommand = m.Commands.Trova(c.Key)
            Return If(t, c)
        End Function

        Friend Sub Riempi(ByVal items As ToolStripItemCollection, ByVal comandi As List(Of UICommand), ByVal m As UICommandManager,
                          ByVal stile As CommandStyle, ByVal barra As Boolean, ByVal sorgente As Object, ByVal livello As Integer)
            items.Clear()
            If livello > 8 Then Return
            For Each c As UICommand In comandi
                Dim mc As UICommand = Master(m, c)
                If c.CommandType = CommandType.Separator OrElse mc.CommandType = CommandType.Separator Then
                    items.Add(New ToolStripSeparator() With {.Tag = c})
                    Continue For
                End If
                Dim figli As List(Of UICommand) = If(c.Commands.Lista.Count > 0, c.Commands.Lista, mc.Commands.Lista)
                Dim testo As String = If(c.Text <> "", c.Text, If(mc.Text <> "", mc.Text, c.Key))
                Dim voce As ToolStripItem
                If barra Then
                    If figli.Count > 0 Then
                        Dim dd As New ToolStripDropDownButton(testo) With {.ShowDropDownArrow = False}
                        Riempi(dd.DropDownItems, figli, m, stile, False, sorgente, livello + 1)
                        voce = dd
                    Else
                        voce = New ToolStripButton(testo)
                    End If
                Else
                    Dim mi As New ToolStripMenuItem(testo)
                    If figli.Count > 0 Then Riempi(mi.DropDownItems, figli, m, stile, False, sorgente, livello + 1)
                    If mc.Shortcut <> Shortcut.None Then
                        Try
                            mi.ShortcutKeys = CType(mc.Shortcut, Keys)
                        Catch
                        End Try
                    End If
                    voce = mi
                End If
                voce.Tag = c
                voce.AutoToolTip = False
                voce.ToolTipText = If(c.ToolTipText <> "", c.ToolTipText, mc.ToolTipText)
                Dim idx As Integer = If(c.ImageIndex >= 0, c.ImageIndex, mc.ImageIndex)
                If idx >= 0 AndAlso m IsNot Nothing AndAlso m.ImageList IsNot Nothing AndAlso idx < m.ImageList.Images.Count Then voce.Image = m.ImageList.Images(idx)
                If barra Then voce.DisplayStyle = If(stile = CommandStyle.Text OrElse voce.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText)
                If figli.Count = 0 Then
                    AddHandler voce.Click, Sub(s, e) If m IsNot Nothing Then m.Clic(mc, sorgente)
                End If
                Stato(voce, c, m)
                items.Add(voce)
            Next
        End Sub

        Friend Sub Stato(ByVal voce As ToolStripItem, ByVal c As UICommand, ByVal m As UICommandManager)
            Dim mc As UICommand = Master(m, c)
            voce.Enabled = c.Enabled <> InheritableBoolean.False AndAlso mc.Enabled <> InheritableBoolean.False
            voce.Visible = c.Visible <> InheritableBoolean.False AndAlso mc.Visible <> InheritableBoolean.False
        End Sub

        Friend Sub AggiornaStati(ByVal items As ToolStripItemCollection, ByVal m As UICommandManager)
            For Each voce As ToolStripItem In items
                If TypeOf voce.Tag Is UICommand AndAlso Not TypeOf voce Is ToolStripSeparator Then Stato(voce, CType(voce.Tag, UICommand), m)
                If TypeOf voce Is ToolStripDropDownItem Then AggiornaStati(CType(voce, ToolStripDropDownItem).DropDownItems, m)
            Next
        End Sub
    End Module

    Public Class UICommandManager
        Inherits Component
        Implements ISupportInitialize

        Public Event CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs)

        Public ReadOnly Property Commands As New UICommandCollection()
        Public ReadOnly Property CommandBars As New UICommandBarCollection()
        Public ReadOnly Property ContextMenus As New UIContextMenuCollection()
        Public ReadOnly Property EditContextMenu As New UIContextMenu()
        Public Property BottomRebar As UIRebar
        Public Property TopRebar As UIRebar
        Public Property LeftRebar As UIRebar
        Public Property RightRebar As UIRebar
        Public Property ContainerControl As Control
        Public Property Id As Guid
        ''' <summary>
        ''' VisualStyle is only stored here, as it is on the bars and rebars, so commands keep the
        ''' plain ToolStrip look, unlike Janus, which draws them in the chosen style.
        ''' </summary>
        Public Property VisualStyle As VisualStyle
        Public Property ImageList As ImageList
        Public Property BuiltInTextsData As String
        Public Property ShowAddRemoveButton As InheritableBoolean
        Public Property ShowCustomizeButton As InheritableBoolean
        Private _init As Boolean

        Public Sub New(ByVal container As IContainer)
            Commands.Manager = Me
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub SetContextMenu(ByVal control As Control, ByVal menu As UIContextMenu)
            If menu Is Nothing Then Return
            menu.CommandManager = Me
            control.ContextMenuStrip = menu.Strip
        End Sub

        Friend Sub Clic(ByVal c As UICommand, ByVal sorgente As Object)
            Dim e As New CommandEventArgs(c)
            If TypeOf sorgente Is UICommandBar Then CType(sorgente, UICommandBar).Lancia(e)
            If TypeOf sorgente Is UIContextMenu Then CType(sorgente, UIContextMenu).Lancia(e)
            RaiseEvent CommandClick(Me, e)
        End Sub

        ' Rebuilds the bars and menus (after the designer's settings) and then follows each command's state.
        Friend Sub Costruisci()
            For Each b As UICommandBar In CommandBars.Lista
                b.Costruisci()
            Next
            For Each cm As UIContextMenu In ContextMenus.Lista
                cm.Costruisci()
            Next
        End Sub
        Friend Sub AggiornaStato()
            If _init Then Return
            For Each b As UICommandBar In CommandBars.Lista
                AggiornaStati(b.Items, Me)
            Next
            For Each cm As UIContextMenu In ContextMenus.Lista
                AggiornaStati(cm.Strip.Items, Me)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            For Each c As UICommand In Commands.Lista
                c.Manager = Me
            Next
            Costruisci()
        End Sub
    End Class

    ' A menu bar or toolbar.
    Public Class UICommandBar
        Inherits ToolStrip
        Implements ISupportInitialize

        Public Event CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs)

        Public ReadOnly Property Commands As New UICommandCollection()
        Public Property CommandManager As UICommandManager
        Public Property Key As String
        Public Property RowIndex As Integer
        Public Property CommandBarType As CommandBarType
        Public Property VisualStyle As VisualStyle
        ''' <summary>
        ''' AllowClose, ShowCustomizeButton, Animation, LockCommandBar, ShowAddRemoveButton and
        ''' ShowToolTips are only stored here and change nothing on the bar, unlike Janus; tool tips
        ''' show whatever ShowToolTips says.
        ''' </summary>
        Public Property AllowClose As InheritableBoolean
        Public Property CommandsStyle As CommandStyle
        Public Property ShowCustomizeButton As InheritableBoolean
        Public Property Animation As DropDownAnimation
        Public Property FullRow As Boolean
        Public Property LockCommandBar As InheritableBoolean
        Public Property ShowAddRemoveButton As InheritableBoolean
        Public Property ShowToolTips As InheritableBoolean

        Public Sub New()
            MyBase.New()
            GripStyle = ToolStripGripStyle.Hidden
            Dock = DockStyle.None
        End Sub
        Friend Sub Lancia(ByVal e As CommandEventArgs)
            RaiseEvent CommandClick(Me, e)
        End Sub
        Friend Sub Costruisci()
            SuspendLayout()
            Riempi(Items, Commands.Lista, CommandManager, CommandsStyle, True, Me, 0)
            ResumeLayout()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Costruisci()
        End Sub
    End Class

    Public Class UICommandBarCollection
        Friend ReadOnly Lista As New List(Of UICommandBar)
        Public Sub AddRange(ByVal bars() As UICommandBar)
            For Each b As UICommandBar In bars
                If Not Lista.Contains(b) Then Lista.Add(b)
            Next
        End Sub
    End Class

    Public Class UIContextMenu
        Inherits Component
        Implements ISupportInitialize

        Public Event CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs)
        Public ReadOnly Property Commands As New UICommandCollection()
        Public Property Key As String
        Public Property CommandManager As UICommandManager
        Friend ReadOnly Strip As New ContextMenuStrip()

        Friend Sub Lancia(ByVal e As CommandEventArgs)
            RaiseEvent CommandClick(Me, e)
        End Sub
        Friend Sub Costruisci()
            Riempi(Strip.Items, Commands.Lista, CommandManager, CommandStyle.Default, False, Me, 0)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Costruisci()
        End Sub
    End Class

    Public Class UIContextMenuCollection
        Friend ReadOnly Lista As New List(Of UIContextMenu)
        Public Sub AddRange(ByVal menus() As UIContextMenu)
            For Each m As UIContextMenu In menus
                If Not Lista.Contains(m) Then Lista.Add(m)
            Next
        End Sub
    End Class

    ' The strip along a form side holding command bars, one row each by RowIndex.
    Public Class UIRebar
        Inherits Panel
        Implements ISupportInitialize

        Public Property CommandManager As UICommandManager
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property CommandBars As New UICommandBarCollection()

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim barre As New List(Of UICommandBar)
            For Each c As Control In Controls
                If TypeOf c Is UICommandBar Then barre.Add(CType(c, UICommandBar))
            Next
            barre.Sort(Function(a, b) a.RowIndex.CompareTo(b.RowIndex))
            Dim y As Integer = 0
            For Each b As UICommandBar In barre
                b.SetBounds(0, y, If(Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom, Width, b.Width), b.PreferredSize.Height)
                y += b.Height
            Next
            If (Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom) AndAlso Height <> y Then Height = y
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

End Namespace
