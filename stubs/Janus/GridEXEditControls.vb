' Stand-in for Janus.Windows.GridEX.EditControls: EditBox, MaskedEditBox, NumericEditBox over the TextBox controls.

Namespace Janus.Windows.GridEX.EditControls

    Public Enum EditButtonStyle
        Ellipsis = 1
    End Enum

    Friend Module Allinea
        ''' <summary>
        ''' Any value but Far gives Left, so a Center alignment shows at the left here, while Janus
        ''' centres it.
        ''' </summary>
        Friend Function HA(ByVal a As Janus.Windows.GridEX.TextAlignment) As HorizontalAlignment
            Return If(a = Janus.Windows.GridEX.TextAlignment.Far, HorizontalAlignment.Right, HorizontalAlignment.Left)
        End Function
    End Module

    ' A text box; with ButtonStyle Ellipsis it shows a "..." button that raises ButtonClick.
    Public Class EditBox
        Inherits TextBox

        Private _bottone As Button

        Public Event ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' VisualStyle is stored but never read here, so it changes nothing on screen, unlike
        ''' Janus, where it sets how the control is drawn.
        ''' </summary>
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle

        Public WriteOnly Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Set(ByVal value As Janus.Windows.GridEX.TextAlignment)
                TextAlign = HA(value)
            End Set
        End Property

        Public WriteOnly Property ButtonStyle As EditButtonStyle
            Set(ByVal value As EditButtonStyle)
                If value = EditButtonStyle.Ellipsis AndAlso _bottone Is Nothing Then
                    _bottone = New Button()
                    _bottone.Text = "..."
                    _bottone.Dock = DockStyle.Right
                    _bottone.Width = 20
                    _bottone.Cursor = Cursors.Default
                    _bottone.TabStop = False
                    AddHandler _bottone.Click, Sub(s, e) RaiseEvent ButtonClick(Me, EventArgs.Empty)
                    Controls.Add(_bottone)
                End If
            End Set
        End Property

        ' Raises ButtonClick as the button's click does (F4 opens it too).
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.F4 AndAlso _bottone IsNot Nothing Then RaiseEvent ButtonClick(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class MaskedEditBox
        Inherits MaskedTextBox

        Public Property Numeric As Boolean
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle
        Public WriteOnly Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Set(ByVal value As Janus.Windows.GridEX.TextAlignment)
                TextAlign = HA(value)
            End Set
        End Property
    End Class

    ' A text box for numbers: Value is the text read as the ValueType (0 when empty), shown with DecimalDigits.
    Public Class NumericEditBox
        Inherits TextBox

        Public Property ValueType As Janus.Windows.GridEX.NumericEditValueType = Janus.Windows.GridEX.NumericEditValueType.Decimal
        Public Property DecimalDigits As Integer = 2
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle
        Public WriteOnly Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Set(ByVal value As Janus.Windows.GridEX.TextAlignment)
                TextAlign = HA(value)
            End Set
        End Property

        Public Property Value As Object
            Get
                Dim d As Decimal
                If Not Decimal.TryParse(Text, d) Then d = 0
                If ValueType = Janus.Windows.GridEX.NumericEditValueType.Int32 Then Return CInt(d)
                Return d
            End Get
            Set(ByVal v As Object)
                If v Is Nothing OrElse IsDBNull(v) Then
                    Text = ""
                Else
                    Dim d As Decimal = CDec(v)
                    Text = If(ValueType = Janus.Windows.GridEX.NumericEditValueType.Int32, CLng(d).ToString(), d.ToString("F" & DecimalDigits))
                End If
            End Set
        End Property
    End Class

End Namespace
