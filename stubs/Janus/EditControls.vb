' Stand-in for Janus.Windows.EditControls: buttons, group box, check/radio, combo box and track bar over the WinForms ones.
Imports System.ComponentModel

Namespace Janus.Windows.EditControls

    Public Enum ComboStyle
        DropDownList = 1
    End Enum
    Public Enum ImageHorizontalAlignment
        Far = 2
    End Enum
    Public Enum TextAlignment
        Near = 1
    End Enum

    Public Class UIButton
        Inherits Button

        Private Shared ReadOnly _tip As New ToolTip()

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property ImageSize As Size
        ''' <summary>
        ''' ToolTipText has only a setter in this stub, so code that reads it does not compile,
        ''' unlike the Janus property, which can also be read. ImageHorizontalAlignment,
        ''' TextHorizontalAlignment and UIComboBox.ComboStyle below are write-only in the same way.
        ''' </summary>
        Public WriteOnly Property ToolTipText As String
            Set(ByVal value As String)
                _tip.SetToolTip(Me, value)
            End Set
        End Property
        Public WriteOnly Property ImageHorizontalAlignment As ImageHorizontalAlignment
            Set(ByVal value As ImageHorizontalAlignment)
                ImageAlign = If(value = EditControls.ImageHorizontalAlignment.Far, ContentAlignment.MiddleRight, ContentAlignment.MiddleCenter)
            End Set
        End Property
        Public WriteOnly Property TextHorizontalAlignment As TextAlignment
            Set(ByVal value As TextAlignment)
                TextAlign = If(value = TextAlignment.Near, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter)
            End Set
        End Property
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize
        Public Property VisualStyle As Janus.Windows.UI.Dock.PanelVisualStyle
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UICheckBox
        Inherits CheckBox
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
    End Class

    Public Class UIRadioButton
        Inherits RadioButton
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
    End Class

    Public Class UITrackBar
        Inherits TrackBar
    End Class

    ' An item of a UIComboBox: shows its text, SelectedValue gives its value.
    Friend Class UIComboBoxItem
        Public ReadOnly Property Text As String
        Public ReadOnly Property Value As Object
        Public Sub New(ByVal text As Object, ByVal value As Object)
            Me.Text = Convert.ToString(text)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class UIComboBoxItemCollection
        Private ReadOnly _cb As UIComboBox
        Friend Sub New(ByVal cb As UIComboBox)
            _cb = cb
        End Sub
        Public Sub Add(ByVal text As Object, ByVal value As Object)
            _cb.Voci.Add(New UIComboBoxItem(text, value))
        End Sub
        Public Sub Clear()
            _cb.Voci.Clear()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _cb.Voci.Count
            End Get
        End Property
    End Class

    Public Class UIComboBox
        Inherits ComboBox

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection

        Public Sub New()
            Items = New UIComboBoxItemCollection(Me)
        End Sub
        Friend ReadOnly Property Voci As ComboBox.ObjectCollection
            Get
                Return MyBase.Items
            End Get
        End Property
        Public WriteOnly Property ComboStyle As ComboStyle
            Set(ByVal value As ComboStyle)
                DropDownStyle = If(value = EditControls.ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
        ' The value given with the selected item; setting it selects the item holding that value.
        Public Shadows Property SelectedValue As Object
            Get
                Dim i As UIComboBoxItem = TryCast(SelectedItem, UIComboBoxItem)
                If i Is Nothing Then Return Nothing
                Return i.Value
            End Get
            Set(ByVal value As Object)
                For n As Integer = 0 To MyBase.Items.Count - 1
                    Dim i As UIComboBoxItem = TryCast(MyBase.Items(n), UIComboBoxItem)
                    If i IsNot Nothing AndAlso Object.Equals(Convert.ToString(i.Value), Convert.ToString(value)) Then
                        SelectedIndex = n
                        Return
                    End If
                Next
                SelectedIndex = -1
            End Set
        End Property
    End Class

End Namespace
