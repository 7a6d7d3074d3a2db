' Stand-in for Janus.Windows.Common.JanusSuperTip and SuperTipSettings: a tool tip with a header line.
Imports System.ComponentModel

Namespace Janus.Windows.Common

    Public Class SuperTipSettings
        Public Property HeaderImage As Image
        Public Property HeaderText As String = ""
        Public Property ImageListProvider As Object
        Public Property Text As String = ""
    End Class

    Public Class JanusSuperTip
        Inherits ToolTip
        Public Property ImageList As ImageList
        Public Property BodyWidth As Integer
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Public Sub SetSuperTip(ByVal control As Control, ByVal settings As SuperTipSettings)
            ' Here every control shows the last header set, unlike Janus.
            ToolTipTitle = settings.HeaderText
            SetToolTip(control, settings.Text)
        End Sub
    End Class

End Namespace
