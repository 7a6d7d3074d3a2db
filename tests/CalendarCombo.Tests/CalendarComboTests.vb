Imports System.Globalization
Imports System.Threading
Imports Janus.Windows.CalendarCombo
Imports Xunit

' The date control as the invoice form uses it (it-IT short date dd/MM/yyyy), driven through its key handling.
Public Class CalendarComboTests
    Implements IDisposable

    ''' <summary>
    ''' Exposes the control's protected handlers so a test can feed Enter, key presses and dialog
    ''' keys directly, with no focus or message loop, and counts each OnValueChanged in Cambi before
    ''' passing it on.
    ''' </summary>
    Private Class Combo
        Inherits Janus.Windows.CalendarCombo.CalendarCombo
        Public Cambi As Integer

        Sub Entra()
            OnEnter(EventArgs.Empty)
        End Sub

        Sub Digita(testo As String)
            For Each c As Char In testo
                OnKeyPress(New KeyPressEventArgs(c))
            Next
        End Sub

        Function Tasto(k As Keys) As Boolean
            Return ProcessDialogKey(k)
        End Function

        Sub Premi(k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            Cambi += 1
            MyBase.OnValueChanged(e)
        End Sub
    End Class

    ''' <summary>
    ''' Saved before the constructor switches the thread to it-IT and restored in Dispose; xUnit
    ''' builds a new instance for each test, so every test starts with its own form, control and
    ''' culture.
    ''' </summary>
    Private ReadOnly culturaPrima As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly frm As New Form
    Private ReadOnly dtp As Combo

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
        dtp = New Combo With {.VisualStyle = VisualStyle.Office2007}
        frm.Controls.Add(dtp)
        ' A known start date, 15 March 2021 (VB date literals are month/day/year); Cambi is reset
        ' afterwards so only the changes made by the test itself are counted.
        dtp.Value = #3/15/2021#
        dtp.Cambi = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        Thread.CurrentThread.CurrentCulture = culturaPrima
    End Sub

    <Fact>
    Public Sub DataDigitataParteAParte()
        dtp.Entra()
        dtp.Digita("07042021")
        ' The eight digits fill day, month and year in turn: 07, 04 and 2021 give 7 April 2021.
        Assert.Equal(#4/7/2021#, dtp.Value)
        Assert.Equal("07/04/2021", dtp.Text)
        Assert.True(dtp.Cambi > 0)
        ' Emptied with Delete, under a BindableValueChanged handler that reads Value (as data binding does)
        Dim letta As Date
        ' Value is read from inside the change notification, as binding does, and the date typed
        ' after the Delete must still be taken whole.
        AddHandler dtp.BindableValueChanged, Sub() letta = dtp.Value
        dtp.Nullable = True
        dtp.Entra()
        dtp.Premi(Keys.Delete)
        dtp.Digita("15032021")
        Assert.Equal(#3/15/2021#, dtp.Value)
        Assert.Equal("15/03/2021", dtp.Text)
    End Sub

    <Fact>
    Public Sub ParteNonValidaRifiutata()
        dtp.Entra()
        dtp.Digita("x32/13")          ' letter, day 32, month 13: the x, the 2 and the 3 are refused
        ' Traced: x is refused, 3 is taken as the day, 2 would make 32 and is refused, / moves on
        ' to the month, 1 is taken, 3 would make 13 and is refused, so day 3, month 1 and year
        ' 2021 remain, which is #1/3/2021#, 3 January.
        Assert.Equal(#1/3/2021#, dtp.Value)
    End Sub

    <Fact>
    Public Sub GiornoSceltoDalCalendario()
        frm.Show()
        Assert.True(dtp.Tasto(Keys.F4))
        Assert.True(dtp.DroppedDown)
        ' From 15 March, Right moves one day and Down one week: 15 + 1 + 7 = 23 March, which Enter
        ' commits as a single change.
        dtp.Tasto(Keys.Right) : dtp.Tasto(Keys.Down)
        dtp.Tasto(Keys.Enter)
        Assert.False(dtp.DroppedDown)
        Assert.Equal(#3/23/2021#, dtp.Value)
        Assert.Equal(1, dtp.Cambi)
        dtp.Tasto(Keys.F4) : dtp.Tasto(Keys.Right) : dtp.Tasto(Keys.Escape)   ' Esc leaves the date
        Assert.False(dtp.DroppedDown)
        Assert.Equal(#3/23/2021#, dtp.Value)
    End Sub

    <Fact>
    Public Sub DataNullabileSvuotata()
        dtp.Entra()
        dtp.Premi(Keys.Delete)        ' not nullable: Delete leaves the date
        Assert.False(dtp.IsNullDate)
        dtp.Nullable = True
        dtp.Premi(Keys.Delete)
        Assert.True(dtp.IsNullDate)
        ' An emptied nullable control gives DBNull to data binding instead of a date.
        Assert.Equal(DBNull.Value, dtp.BindableValue)
        dtp.Digita("1")               ' typing brings a date back
        Assert.False(dtp.IsNullDate)
    End Sub
End Class
