' Stand-in for Janus.Windows.EditControls: buttons, group box, check/radio, combo box and track bar over the WinForms ones.
Imports System.ComponentModel

Namespace Janus.Windows.EditControls

    Public Enum ComboStyle
        Combo = 0
        DropDownList = 1
    End Enum
    Public Enum ImageHorizontalAlignment
        Near = 0
        Center = 1
        Far = 2
    End Enum
    Public Enum TextAlignment
        Center = 0
        Near = 1
        Far = 2
    End Enum

    Public Class UIButton
        Inherits Button

        Private Shared ReadOnly _tip As New ToolTip()
        Private _tipText As String = ""
        Private _imgAlign As ImageHorizontalAlignment
        Private _textAlign As TextAlignment

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property ImageSize As Size
        Public Property ToolTipText As String
            Get
                Return _tipText
            End Get
            Set(ByVal value As String)
                _tipText = value
                _tip.SetToolTip(Me, value)
            End Set
        End Property
        Public Property ImageHorizontalAlignment As ImageHorizontalAlignment
            Get
                Return _imgAlign
            End Get
            Set(ByVal value As ImageHorizontalAlignment)
                _imgAlign = value
                ImageAlign = If(value = ImageHorizontalAlignment.Far, ContentAlignment.MiddleRight, If(value = ImageHorizontalAlignment.Near, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter))
            End Set
        End Property
        Public Property TextHorizontalAlignment As TextAlignment
            Get
                Return _textAlign
            End Get
            Set(ByVal value As TextAlignment)
                _textAlign = value
                TextAlign = If(value = TextAlignment.Far, ContentAlignment.MiddleRight, If(value = TextAlignment.Near, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter))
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
    Public Class UIComboBoxItem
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
        Public Function Add(ByVal text As Object, ByVal value As Object) As UIComboBoxItem
            Dim i As New UIComboBoxItem(text, value)
            _cb.Voci.Add(i)
            Return i
        End Function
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

        Private _style As ComboStyle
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
        Public Property ComboStyle As ComboStyle
            Get
                Return _style
            End Get
            Set(ByVal value As ComboStyle)
                _style = value
                DropDownStyle = If(value = ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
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
