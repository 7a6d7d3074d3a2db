' Stand-in for the Janus.Windows.Common members that only the CalendarCombo (005) uses: visual-style manager, colour schemes, Office renderers.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Janus.Windows.Common

    Public Interface ISupportVisualStyles
        Property ColorScheme As String
        Property VisualStyleManager As VisualStyleManager
    End Interface

    Public Interface ITextBoxOwner
        ReadOnly Property TextBoxControl As TextBox
        Property UseDefaultMenu As Boolean
    End Interface

    Public Interface IRibbonEditControl
        Property ActAsRibbonEditControl As Boolean
    End Interface

    Public Interface IVisualStyleManagerListener
        Sub OnDefaultSettingsChanged()
    End Interface

    Public Enum VisualStyle
        Standard
        VS2005
        VS2010
        Office2007
        Office2010
    End Enum

    Public Enum OfficeColorScheme
        [Default]
        Blue
        Silver
        Black
        Custom
    End Enum

    ''' <summary>A named set of colours that controls linked to a VisualStyleManager paint with.</summary>
    Public Class JanusColorScheme
        Public Property Name As String
        Public Property VisualStyle As VisualStyle = VisualStyle.Standard
        Public Property OfficeColorScheme As OfficeColorScheme = OfficeColorScheme.Default
        Public Property OfficeCustomColor As Color = Color.Empty
        Public Property UseThemes As Boolean = True
        Public Property WindowColor As Color = SystemColors.Window
        Public Property WindowTextColor As Color = SystemColors.WindowText
        Public Property ControlColor As Color = SystemColors.Control
        Public Property ControlDarkColor As Color = SystemColors.ControlDark
        Public Property DisabledColor As Color = SystemColors.Control
        Public Property GrayTextColor As Color = SystemColors.GrayText
        Public Property HighlightColor As Color = SystemColors.Highlight
    End Class

    Public Class ColorSchemeChangedEventArgs
        Inherits EventArgs
        Private ReadOnly scheme As JanusColorScheme
        Public Sub New(scheme As JanusColorScheme)
            Me.scheme = scheme
        End Sub
        ''' <summary>The scheme that changed; Nothing when every scheme may have changed.</summary>
        Public ReadOnly Property ColorScheme As JanusColorScheme
            Get
                Return scheme
            End Get
        End Property
    End Class

    Public Delegate Sub ColorSchemeChangedEventHandler(sender As Object, e As ColorSchemeChangedEventArgs)

    ''' <summary>The schemes of a manager, found by name; adding, replacing or removing one tells the linked controls.</summary>
    Public Class ColorSchemeCollection
        Inherits Collections.ObjectModel.Collection(Of JanusColorScheme)
        Private ReadOnly manager As VisualStyleManager

        Friend Sub New(manager As VisualStyleManager)
            Me.manager = manager
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As JanusColorScheme
            Get
                For Each s As JanusColorScheme In Me
                    If s IsNot Nothing AndAlso String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase) Then Return s
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As JanusColorScheme)
            MyBase.InsertItem(index, item)
            manager.OnColorSchemeChanged(item)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As JanusColorScheme)
            MyBase.SetItem(index, item)
            manager.OnColorSchemeChanged(Nothing)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            manager.OnColorSchemeChanged(Nothing)
        End Sub
    End Class

    Public Class VisualStyleManager
        Inherits Component

        Private ReadOnly schemes As ColorSchemeCollection

        Public Event ColorSchemeChanged As ColorSchemeChangedEventHandler

        Public Sub New()
            schemes = New ColorSchemeCollection(Me)
        End Sub

        Public ReadOnly Property ColorSchemes As ColorSchemeCollection
            Get
                Return schemes
            End Get
        End Property

        Friend Sub OnColorSchemeChanged(scheme As JanusColorScheme)
            RaiseEvent ColorSchemeChanged(Me, New ColorSchemeChangedEventArgs(scheme))
        End Sub

        ' The default settings below never change in this build, so no listener is ever told of a change.
        Public Shared Sub AddListener(listener As IVisualStyleManagerListener)
        End Sub

        Public Shared Sub RemoveListener(listener As IVisualStyleManagerListener)
        End Sub

        ''' <summary>Text rendering (GDI+ when True) of the controls that don't set their own.</summary>
        Public Shared ReadOnly Property DefaultUseCompatibleTextRendering As Boolean = False

        Public Shared ReadOnly Property Windows7RendererEnabled As Boolean = True
    End Class

    ''' <summary>Paints the parts of an edit control (border, buttons, arrows, check box) in one palette.</summary>
    Public MustInherit Class VisualStyleControlRenderer
        Protected BorderColor, HotBorderColor, PressedBorderColor As Color
        Protected NormalLight, NormalDark, HotLight, HotDark, PressedLight, PressedDark, ArrowColor As Color
        Private ribbonBack, disabledBack, disabledFore As Color

        Protected Sub New(border As Color, light As Color, dark As Color, ribbon As Color)
            BorderColor = border : NormalLight = light : NormalDark = dark : ribbonBack = ribbon
            HotBorderColor = Color.FromArgb(255, 189, 105) : HotLight = Color.FromArgb(255, 244, 204) : HotDark = Color.FromArgb(255, 214, 141)
            PressedBorderColor = Color.FromArgb(226, 145, 71) : PressedLight = Color.FromArgb(254, 216, 170) : PressedDark = Color.FromArgb(251, 188, 109)
            ArrowColor = Color.Black
            disabledBack = Color.FromArgb(244, 244, 244) : disabledFore = Color.FromArgb(141, 141, 141)
        End Sub

        Public ReadOnly Property BackgroundRibbonEditColor As Color
            Get
                Return ribbonBack
            End Get
        End Property

        Public ReadOnly Property DisabledBackgroundColor As Color
            Get
                Return disabledBack
            End Get
        End Property

        Public ReadOnly Property DisabledForegroundColor As Color
            Get
                Return disabledFore
            End Get
        End Property

        Public Sub DrawBorder(g As Graphics, r As Rectangle, hot As Boolean, pressed As Boolean, disabled As Boolean, ribbonEdit As Boolean, rightToLeft As Boolean, leftToRight As Boolean)
            If r.Width <= 1 OrElse r.Height <= 1 Then Return
            Dim c As Color = If(disabled, disabledFore, If(pressed, PressedBorderColor, If(hot, HotBorderColor, BorderColor)))
            Using p As New Pen(c)
                g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1)
            End Using
        End Sub

        Public Sub DrawEditButtonBackground(g As Graphics, r As Rectangle, hot As Boolean, pressed As Boolean, disabled As Boolean)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            If disabled Then
                Using b As New SolidBrush(disabledBack)
                    g.FillRectangle(b, r)
                End Using
                Return
            End If
            Dim c1 As Color = If(pressed, PressedLight, If(hot, HotLight, NormalLight))
            Dim c2 As Color = If(pressed, PressedDark, If(hot, HotDark, NormalDark))
            Using b As New LinearGradientBrush(r, c1, c2, LinearGradientMode.Vertical)
                g.FillRectangle(b, r)
            End Using
        End Sub

        Public Sub DrawDropDownButton(g As Graphics, r As Rectangle, hot As Boolean, pressed As Boolean, disabled As Boolean)
            DrawEditButtonBackground(g, r, hot, pressed, disabled)
            DrawButtonArrow(g, r, 1, hot, pressed, disabled)
        End Sub

        ''' <summary>A small triangle in the middle of r: pointing down when direction is positive, up when negative.</summary>
        Public Sub DrawButtonArrow(g As Graphics, r As Rectangle, direction As Integer, hot As Boolean, pressed As Boolean, disabled As Boolean)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim cx As Integer = r.Left + r.Width \ 2, cy As Integer = r.Top + r.Height \ 2
            Dim pts As Point() = If(direction < 0,
                {New Point(cx - 3, cy + 1), New Point(cx + 3, cy + 1), New Point(cx, cy - 2)},
                {New Point(cx - 3, cy - 1), New Point(cx + 3, cy - 1), New Point(cx, cy + 2)})
            Using b As New SolidBrush(If(disabled, disabledFore, ArrowColor))
                g.FillPolygon(b, pts)
            End Using
        End Sub

        Public Sub PaintCheckBox(g As Graphics, r As Rectangle, state As CheckState, hot As Boolean, pressed As Boolean, disabled As Boolean)
            If r.Width <= 2 OrElse r.Height <= 2 Then Return
            Using b As Brush = If(disabled, New SolidBrush(disabledBack), CType(New LinearGradientBrush(r, If(hot OrElse pressed, HotLight, Color.White), If(pressed, PressedDark, If(hot, HotDark, NormalLight)), LinearGradientMode.ForwardDiagonal), Brush))
                g.FillRectangle(b, r)
            End Using
            DrawBorder(g, r, hot, pressed, disabled, False, False, True)
            If state <> CheckState.Unchecked Then
                Using p As New Pen(If(disabled, disabledFore, ArrowColor), 2)
                    g.DrawLines(p, {New Point(r.Left + 3, r.Top + r.Height \ 2), New Point(r.Left + r.Width \ 2 - 1, r.Bottom - 4), New Point(r.Right - 3, r.Top + 3)})
                End Using
            End If
        End Sub

        Friend Shared Function Mix(c1 As Color, c2 As Color, amount As Single) As Color
            Return Color.FromArgb(CInt(c1.R + (CInt(c2.R) - c1.R) * amount), CInt(c1.G + (CInt(c2.G) - c1.G) * amount), CInt(c1.B + (CInt(c2.B) - c1.B) * amount))
        End Function
    End Class

    Public Class Office2007ControlRenderer
        Inherits VisualStyleControlRenderer

        Friend Sub New(border As Color, light As Color, dark As Color, ribbon As Color)
            MyBase.New(border, light, dark, ribbon)
        End Sub

        ''' <summary>A palette made from one colour (the Custom scheme).</summary>
        Friend Shared Function FromColor(c As Color) As Office2007ControlRenderer
            Return New Office2007ControlRenderer(Mix(c, Color.Black, 0.2F), Mix(c, Color.White, 0.85F), Mix(c, Color.White, 0.5F), Mix(c, Color.White, 0.9F))
        End Function
    End Class

    Public NotInheritable Class Office2007SchemeInformation
        Private Sub New()
        End Sub

        Public Shared Function GetControlRenderer(scheme As OfficeColorScheme, customColor As Color) As Office2007ControlRenderer
            Select Case scheme
                Case OfficeColorScheme.Silver
                    Return New Office2007ControlRenderer(Color.FromArgb(165, 172, 178), Color.FromArgb(243, 244, 246), Color.FromArgb(206, 211, 217), Color.FromArgb(232, 234, 236))
                Case OfficeColorScheme.Black
                    Return New Office2007ControlRenderer(Color.FromArgb(131, 131, 131), Color.FromArgb(240, 240, 240), Color.FromArgb(190, 190, 190), Color.FromArgb(222, 222, 222))
                Case OfficeColorScheme.Custom
                    If Not customColor.IsEmpty Then Return Office2007ControlRenderer.FromColor(customColor)
            End Select
            Return New Office2007ControlRenderer(Color.FromArgb(101, 147, 207), Color.FromArgb(227, 239, 255), Color.FromArgb(175, 210, 255), Color.FromArgb(234, 242, 251))
        End Function
    End Class

    Public NotInheritable Class Office2010SchemeInformation
        Private Sub New()
        End Sub

        Public Shared Function GetControlRenderer(scheme As OfficeColorScheme, customColor As Color) As Office2007ControlRenderer
            Select Case scheme
                Case OfficeColorScheme.Silver
                    Return New Office2007ControlRenderer(Color.FromArgb(164, 171, 180), Color.FromArgb(241, 243, 246), Color.FromArgb(205, 211, 219), Color.FromArgb(233, 236, 240))
                Case OfficeColorScheme.Black
                    Return New Office2007ControlRenderer(Color.FromArgb(100, 100, 100), Color.FromArgb(200, 200, 200), Color.FromArgb(150, 150, 150), Color.FromArgb(185, 185, 185))
                Case OfficeColorScheme.Custom
                    If Not customColor.IsEmpty Then Return Office2007ControlRenderer.FromColor(customColor)
            End Select
            Return New Office2007ControlRenderer(Color.FromArgb(132, 157, 189), Color.FromArgb(233, 240, 250), Color.FromArgb(199, 216, 237), Color.FromArgb(225, 235, 246))
        End Function
    End Class

End Namespace

' The CalendarCombo's files import these namespaces (no type of theirs is used).
Namespace Janus.Windows.Common.Design
    Friend Module NamespaceMarker
    End Module
End Namespace

Namespace Janus.Windows.Common.ComponentModel
    Friend Module NamespaceMarker
    End Module
End Namespace

Namespace Janus.Windows.Common.Layout
    Friend Module NamespaceMarker
    End Module
End Namespace
