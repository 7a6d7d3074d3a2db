' Stand-in for Janus.Windows.GridEX.EditControls: EditBox, MaskedEditBox, NumericEditBox over the TextBox controls.

Namespace Janus.Windows.GridEX.EditControls

    Public Enum EditButtonStyle
        NoButton = 0
        Ellipsis = 1
    End Enum

    Friend Module Allinea
        Friend Function HA(ByVal a As Janus.Windows.GridEX.TextAlignment) As HorizontalAlignment
            Select Case a
                Case Janus.Windows.GridEX.TextAlignment.Far : Return HorizontalAlignment.Right
                Case Janus.Windows.GridEX.TextAlignment.Center : Return HorizontalAlignment.Center
                Case Else : Return HorizontalAlignment.Left
            End Select
        End Function
    End Module

    ' A text box; with ButtonStyle Ellipsis it shows a "..." button that raises ButtonClick.
    Public Class EditBox
        Inherits TextBox

        Private _bottone As Button
        Private _buttonStyle As EditButtonStyle
        Private _align As Janus.Windows.GridEX.TextAlignment

        Public Event ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle

        Public Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Get
                Return _align
            End Get
            Set(ByVal value As Janus.Windows.GridEX.TextAlignment)
                _align = value
                TextAlign = HA(value)
            End Set
        End Property

        Public Property ButtonStyle As EditButtonStyle
            Get
                Return _buttonStyle
            End Get
            Set(ByVal value As EditButtonStyle)
                _buttonStyle = value
                If value = EditButtonStyle.Ellipsis AndAlso _bottone Is Nothing Then
                    _bottone = New Button()
                    _bottone.Text = "..."
                    _bottone.Dock = DockStyle.Right
                    _bottone.Width = 20
                    _bottone.Cursor = Cursors.Default
                    _bottone.TabStop = False
                    AddHandler _bottone.Click, Sub(s, e) RaiseEvent ButtonClick(Me, EventArgs.Empty)
                    Controls.Add(_bottone)
                ElseIf value = EditButtonStyle.NoButton AndAlso _bottone IsNot Nothing Then
                    Controls.Remove(_bottone)
                    _bottone.Dispose()
                    _bottone = Nothing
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

        Private _align As Janus.Windows.GridEX.TextAlignment
        Public Property Numeric As Boolean
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle
        Public Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Get
                Return _align
            End Get
            Set(ByVal value As Janus.Windows.GridEX.TextAlignment)
                _align = value
                TextAlign = HA(value)
            End Set
        End Property
    End Class

    ' A text box for numbers: Value is the text read as the ValueType (0 when empty), shown with DecimalDigits.
    Public Class NumericEditBox
        Inherits TextBox

        Private _align As Janus.Windows.GridEX.TextAlignment
        Public Property ValueType As Janus.Windows.GridEX.NumericEditValueType = Janus.Windows.GridEX.NumericEditValueType.Decimal
        Public Property DecimalDigits As Integer = 2
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle
        Public Property TextAlignment As Janus.Windows.GridEX.TextAlignment
            Get
                Return _align
            End Get
            Set(ByVal value As Janus.Windows.GridEX.TextAlignment)
                _align = value
                TextAlign = HA(value)
            End Set
        End Property

        Public Property Value As Object
            Get
                Dim d As Decimal
                If Not Decimal.TryParse(Text, d) Then d = 0
                Select Case ValueType
                    Case Janus.Windows.GridEX.NumericEditValueType.Int32 : Return CInt(d)
                    Case Janus.Windows.GridEX.NumericEditValueType.Int64 : Return CLng(d)
                    Case Janus.Windows.GridEX.NumericEditValueType.Double : Return CDbl(d)
                    Case Else : Return d
                End Select
            End Get
            Set(ByVal v As Object)
                If v Is Nothing OrElse IsDBNull(v) Then
                    Text = ""
                Else
                    Dim d As Decimal = CDec(v)
                    Text = If(ValueType = Janus.Windows.GridEX.NumericEditValueType.Int32 OrElse ValueType = Janus.Windows.GridEX.NumericEditValueType.Int64, CLng(d).ToString(), d.ToString("F" & DecimalDigits))
                End If
            End Set
        End Property
    End Class

End Namespace
