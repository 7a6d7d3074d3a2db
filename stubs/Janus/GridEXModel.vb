' Stand-in for Janus.Windows.GridEX data objects: tables, columns, rows, cells, drop-downs, filters, styles, enums.
Imports System.ComponentModel

Namespace Janus.Windows.GridEX

    Public Enum BoundMode
        Bound = 0
        Unbound = 1
    End Enum
    Public Enum ConditionOperator
        BeginsWith = 6
        Contains = 8
    End Enum
    Public Enum EditType
        [Default] = 0
        NoEdit = 1
    End Enum
    Public Enum EnterKeyBehavior
        None = 0
        ExitCell = 2
        MoveToNewRow = 3
        AddNewLine = 4
        ControlEnter = 5
        MoveToExplicitNextCell = 6
        ToolbarEditing = 7
    End Enum
    Public Enum FilterMode
        None = 0
        Automatic = 2
    End Enum
    Public Enum FilterRowButtonStyle
        NoButton = 0
        ConditionOperatorDropDown = 1
        ConditionalOperatorDropDown = 1
        ConditionalOperator = 1
    End Enum
    Public Enum FilterRowUpdateMode
        WhenValueChanges = 0
    End Enum
    Public Enum FitColumnsMode
        NoFit = 0
        SizingColumns = 1
        FitWithRowPreview = 2
    End Enum
    Public Enum GroupTotals
        Always = 2
    End Enum
    Public Enum HideSelection
        Highlight = 1
    End Enum
    Public Enum InheritableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum
    Public Enum LogicalOperator
        [And] = 0
        [Or] = 1
    End Enum
    Public Enum NumericEditValueType
        [Decimal] = 0
        Int32 = 2
        [Integer] = 2
    End Enum
    Public Enum RowCheckState
        Unchecked = 0
        Checked = 1
    End Enum
    Public Enum RowType
        Record = 0
    End Enum
    Public Enum TextAlignment
        Far = 2
    End Enum
    Public Enum TotalRowPosition
        BottomFixed = 1
    End Enum
    Public Enum TriState
        [Default] = 0
        [True] = 1
    End Enum
    Public Enum UpdateMode
        CellUpdate = 1
    End Enum
    Public Enum VisualStyle
        Standard = 0
        Office2003 = 2
        Office2007 = 5
        Office2010 = 6
    End Enum

    Public Class GridEXFormatStyle
        Public Property ForeColor As Color = Color.Empty
        Public Property FontBold As TriState
        Public Sub New()
        End Sub
        Public Sub New(ByVal stile As GridEXFormatStyle)
            ' Copies only ForeColor; FontBold stays Default, unlike the Janus copy constructor,
            ' which copies the whole style.
            If stile IsNot Nothing Then ForeColor = stile.ForeColor
        End Sub
    End Class

    Public Class GridEXColumn
        Public Property Key As String
        Friend Property Caption As String
        Public Property DataMember As String = ""
        Friend Property Width As Integer = 100
        Friend Property FormatString As String = ""
        Friend Kind As String = "text"
        Friend DropDownKey As String = ""
        Friend Table As GridEXTable
        Private _visible As Boolean = True
        Private _editType As EditType = EditType.Default
        Public ReadOnly Property CellStyle As New GridEXFormatStyle

        Public Sub New(ByVal key As String)
            Me.Key = key
            Caption = key
        End Sub
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Cambiata()
            End Set
        End Property
        Public Property EditType As EditType
            Get
                Return _editType
            End Get
            Set(ByVal value As EditType)
                _editType = value
                Cambiata()
            End Set
        End Property
        Friend ReadOnly Property Campo As String
            Get
                Return If(String.IsNullOrEmpty(DataMember), Key, DataMember)
            End Get
        End Property
        Private Sub Cambiata()
            If Table IsNot Nothing AndAlso Table.Grid IsNot Nothing Then Table.Grid.StrutturaCambiata()
        End Sub
    End Class

    Public Class GridEXColumnCollection
        Implements IEnumerable
        Private ReadOnly _cols As New List(Of GridEXColumn)
        Private ReadOnly _table As GridEXTable
        Friend Sub New(ByVal t As GridEXTable)
            _table = t
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                Return Trova(key)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXColumn
            Get
                Return _cols(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _cols.Count
            End Get
        End Property
        Public Function Add(ByVal key As String) As GridEXColumn
            Return AddColumn(New GridEXColumn(key))
        End Function
        Public Sub Clear()
            ClearSilently()
            If _table.Grid IsNot Nothing Then _table.Grid.StrutturaCambiata()
        End Sub
        Friend Sub ClearSilently()
            _cols.Clear()
        End Sub
        Friend Function AddColumn(ByVal c As GridEXColumn) As GridEXColumn
            c.Table = _table
            _cols.Add(c)
            If _table.Grid IsNot Nothing Then _table.Grid.StrutturaCambiata()
            Return c
        End Function
        Friend Function Trova(ByVal key As String) As GridEXColumn
            For Each c As GridEXColumn In _cols
                If String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
        Friend Function IndexOf(ByVal c As GridEXColumn) As Integer
            Return _cols.IndexOf(c)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _cols.GetEnumerator()
        End Function
    End Class

    Public Class GridEXTable
        Friend ReadOnly Grid As GridEX
        Friend RowCheck As Boolean
        Private _filter As GridEXFilterCondition
        Public ReadOnly Property Columns As GridEXColumnCollection
        Public Property HeaderLines As Integer = 1

        Friend Sub New(ByVal g As GridEX)
            Grid = g
            Columns = New GridEXColumnCollection(Me)
        End Sub
        Public Property FilterCondition As GridEXFilterCondition
            Get
                Return _filter
            End Get
            Set(ByVal value As GridEXFilterCondition)
                _filter = value
                If Grid IsNot Nothing Then Grid.VistaCambiata()
            End Set
        End Property
        ' The column of a key; an unknown key gets a new plain column (unbound feeding through Cells("key")).
        Friend Function ColonnaOCrea(ByVal key As String) As GridEXColumn
            Dim c As GridEXColumn = Columns.Trova(key)
            If c Is Nothing Then c = Columns.Add(key)
            Return c
        End Function
    End Class

    Public Class GridEXCell
        Private ReadOnly _row As GridEXRow
        Public ReadOnly Property Column As GridEXColumn
        Friend Sub New(ByVal r As GridEXRow, ByVal c As GridEXColumn)
            _row = r
            Column = c
        End Sub
        Public Property Value As Object
            Get
                Return _row.LeggiValore(Column)
            End Get
            Set(ByVal v As Object)
                _row.ScriviValore(Column, v)
            End Set
        End Property
        Public Property Text As String
            Get
                Dim v As Object = Value
                If v Is Nothing OrElse IsDBNull(v) Then Return ""
                If Column.FormatString <> "" AndAlso TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Column.FormatString, Nothing)
                Return Convert.ToString(v)
            End Get
            Set(ByVal t As String)
                Value = t
            End Set
        End Property
        Public Property FormatStyle As GridEXFormatStyle
            Get
                Dim s As GridEXFormatStyle = Nothing
                _row.Stili.TryGetValue(Column, s)
                Return s
            End Get
            Set(ByVal s As GridEXFormatStyle)
                _row.Stili(Column) = s
                If _row.Grid IsNot Nothing Then _row.Grid.AggiornaCellaVista(_row, Column)
            End Set
        End Property
    End Class

    Public Class GridEXCellCollection
        Private ReadOnly _row As GridEXRow
        Friend Sub New(ByVal r As GridEXRow)
            _row = r
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXCell
            Get
                Return New GridEXCell(_row, _row.Table.ColonnaOCrea(key))
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXCell
            Get
                Return New GridEXCell(_row, _row.Table.Columns(index))
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _row.Table.Columns.Count
            End Get
        End Property
    End Class

    Public Class GridEXRow
        Friend ReadOnly Table As GridEXTable
        Friend ReadOnly DataRow As DataRow
        Friend ReadOnly Valori As New Dictionary(Of GridEXColumn, Object)
        Friend ReadOnly Stili As New Dictionary(Of GridEXColumn, GridEXFormatStyle)
        Friend Owner As Object            ' the GridEX or the GridEXDropDown holding the row
        Friend ViewIndex As Integer = -1  ' index in the grid's visible rows, -1 when filtered out
        Private _checked As Boolean

        Friend Sub New(ByVal t As GridEXTable, ByVal owner As Object, Optional ByVal dr As DataRow = Nothing)
            Table = t
            Me.Owner = owner
            DataRow = dr
        End Sub
        Friend ReadOnly Property Grid As GridEX
            Get
                Return TryCast(Owner, GridEX)
            End Get
        End Property
        Public ReadOnly Property Cells As GridEXCellCollection
            Get
                Return New GridEXCellCollection(Me)
            End Get
        End Property
        ''' <summary>
        ''' Does nothing here, where Janus starts an edit on the row; cell writes go straight to the
        ''' DataRow or the stored values, and only EndEdit refreshes the view.
        ''' </summary>
        Public Sub BeginEdit()
        End Sub
        Public Sub EndEdit()
            If Grid IsNot Nothing Then Grid.RigaCambiata(Me)
        End Sub
        Public Property IsChecked As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                _checked = value
                If Grid IsNot Nothing Then Grid.RigaCambiata(Me)
            End Set
        End Property
        Public WriteOnly Property CheckState As RowCheckState
            Set(ByVal value As RowCheckState)
                IsChecked = (value = RowCheckState.Checked)
            End Set
        End Property
        Public ReadOnly Property RowType As RowType
            Get
                ' Always Record here, unlike Janus, where group headers, total rows, new-record
                ' and filter rows report their own row type.
                Return RowType.Record
            End Get
        End Property
        Public ReadOnly Property Position As Integer
            Get
                Return ViewIndex
            End Get
        End Property
        ' The code adds no child rows to its unbound hierarchical grid.
        Public ReadOnly Property Parent As GridEXRow
            Get
                ' Always Nothing here, where Janus gives the parent row of a row in a child table.
                Return Nothing
            End Get
        End Property
        Public Function GetChildRows() As GridEXRow()
            Return New GridEXRow() {}
        End Function
        Public Sub Delete()
            If Grid IsNot Nothing Then
                Grid.EliminaRiga(Me)
            ElseIf TypeOf Owner Is GridEXDropDown Then
                CType(Owner, GridEXDropDown).Righe.Remove(Me)
            End If
        End Sub

        Friend Function LeggiValore(ByVal c As GridEXColumn) As Object
            If c.Kind = "selector" Then Return _checked
            If DataRow IsNot Nothing AndAlso DataRow.RowState <> DataRowState.Deleted AndAlso DataRow.Table.Columns.Contains(c.Campo) Then
                Return DataRow(c.Campo)
            End If
            Dim v As Object = Nothing
            Valori.TryGetValue(c, v)
            Return v
        End Function

        Friend Sub ScriviValore(ByVal c As GridEXColumn, ByVal v As Object)
            If c.Kind = "selector" Then _checked = CBool(If(v Is Nothing OrElse IsDBNull(v), False, v))
            If DataRow IsNot Nothing AndAlso DataRow.RowState <> DataRowState.Deleted AndAlso DataRow.Table.Columns.Contains(c.Campo) Then
                If Grid IsNot Nothing Then Grid.Scrivendo = True
                Try
                    DataRow(c.Campo) = If(v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "" AndAlso DataRow.Table.Columns(c.Campo).DataType IsNot GetType(String)), DBNull.Value, v)
                Finally
                    If Grid IsNot Nothing Then Grid.Scrivendo = False
                End Try
            Else
                Valori(c) = v
            End If
            If Grid IsNot Nothing Then Grid.AggiornaCellaVista(Me, c)
        End Sub
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly _grid As GridEX
        Private ReadOnly _pos As Integer
        Friend Sub New(ByVal g As GridEX, ByVal pos As Integer)
            _grid = g
            _pos = pos
        End Sub
        Public Function GetRow() As GridEXRow
            Return _grid.GetRow(_pos)
        End Function
    End Class

    Public Class GridEXSelectedItemCollection
        Private ReadOnly _grid As GridEX
        Friend ReadOnly Posizioni As New List(Of Integer)
        Friend Sub New(ByVal g As GridEX)
            _grid = g
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                Return New GridEXSelectedItem(_grid, Posizioni(index))
            End Get
        End Property
        Public Sub Add(ByVal position As Integer)
            If Not Posizioni.Contains(position) Then Posizioni.Add(position)
            If _grid IsNot Nothing Then _grid.MostraSelezione()
        End Sub
        Public Sub Clear()
            Posizioni.Clear()
            If _grid IsNot Nothing Then _grid.MostraSelezione()
        End Sub
    End Class

    ' A drop-down list of a grid column (layout lines "dropdown" and "ddcolumn"); its rows are fed by AddItem.
    Public Class GridEXDropDown
        Friend ReadOnly Key As String
        Friend ValueMember As String = ""
        Friend DisplayMember As String = ""
        Friend ReadOnly Table As New GridEXTable(Nothing)
        Friend ReadOnly Righe As New List(Of GridEXRow)
        Friend Selezionata As Integer = -1
        Friend Sub New(ByVal k As String)
            Key = k
        End Sub
        Public Function AddItem() As GridEXRow
            Dim r As New GridEXRow(Table, Me)
            Righe.Add(r)
            Return r
        End Function
        Public Sub ClearItems()
            Righe.Clear()
            Selezionata = -1
        End Sub
        Public ReadOnly Property SelectedItems As GridEXDropDownSelectedItems
            Get
                Return New GridEXDropDownSelectedItems(Me)
            End Get
        End Property
        Friend Function ValoreDi(ByVal r As GridEXRow) As Object
            If Table.Columns.Count = 0 Then Return Nothing
            Dim c As GridEXColumn = If(Table.Columns.Trova(ValueMember), Table.Columns(0))
            Return r.LeggiValore(c)
        End Function
        Friend Function TestoDi(ByVal r As GridEXRow) As String
            If Table.Columns.Count = 0 Then Return ""
            Dim c As GridEXColumn = If(Table.Columns.Trova(DisplayMember), Table.Columns(0))
            Return Convert.ToString(r.LeggiValore(c))
        End Function
        ' Selects the row whose value or text is the given one; returns its display text.
        Friend Sub Seleziona(ByVal v As Object)
            Selezionata = -1
            For i As Integer = 0 To Righe.Count - 1
                If Convert.ToString(ValoreDi(Righe(i))) = Convert.ToString(v) OrElse TestoDi(Righe(i)) = Convert.ToString(v) Then
                    Selezionata = i
                    Exit For
                End If
            Next
        End Sub
    End Class

    Public Class GridEXDropDownSelectedItem
        Private ReadOnly _r As GridEXRow
        Friend Sub New(ByVal r As GridEXRow)
            _r = r
        End Sub
        Public Function GetRow() As GridEXRow
            Return _r
        End Function
    End Class

    Public Class GridEXDropDownSelectedItems
        Private ReadOnly _dd As GridEXDropDown
        Friend Sub New(ByVal dd As GridEXDropDown)
            _dd = dd
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXDropDownSelectedItem
            Get
                If index <> 0 OrElse _dd.Selezionata < 0 OrElse _dd.Selezionata >= _dd.Righe.Count Then Throw New ArgumentOutOfRangeException("index")
                Return New GridEXDropDownSelectedItem(_dd.Righe(_dd.Selezionata))
            End Get
        End Property
    End Class

    Public Class GridEXDropDownCollection
        Private ReadOnly _l As New List(Of GridEXDropDown)
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXDropDown
            Get
                For Each d As GridEXDropDown In _l
                    If String.Equals(d.Key, key, StringComparison.OrdinalIgnoreCase) Then Return d
                Next
                Return Nothing
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXDropDown
            Get
                Return _l(index)
            End Get
        End Property
        Friend Sub Add(ByVal d As GridEXDropDown)
            _l.Add(d)
        End Sub
        Friend Sub Clear()
            _l.Clear()
        End Sub
    End Class

    Public Class GridEXFilterCondition
        Private ReadOnly _col As GridEXColumn
        Private ReadOnly _op As ConditionOperator
        Private ReadOnly _val As String
        Private ReadOnly _figlie As New List(Of KeyValuePair(Of LogicalOperator, GridEXFilterCondition))

        Public Sub New()
        End Sub
        Public Sub New(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value1 As Object)
            _col = column
            _op = conditionOperator
            _val = Convert.ToString(value1)
        End Sub
        Public Sub AddCondition(ByVal condition As GridEXFilterCondition)
            AddCondition(LogicalOperator.And, condition)
        End Sub
        Public Sub AddCondition(ByVal logicalOperator As LogicalOperator, ByVal condition As GridEXFilterCondition)
            _figlie.Add(New KeyValuePair(Of LogicalOperator, GridEXFilterCondition)(logicalOperator, condition))
        End Sub

        ' True when the row meets the condition (a composite one joins its parts left to right).
        Friend Function Valuta(ByVal r As GridEXRow) As Boolean
            Dim esito As Boolean = True
            If _col IsNot Nothing Then
                Dim t As String = New GridEXCell(r, _col).Text
                ' Any operator but BeginsWith is tested as Contains on the cell's displayed text,
                ' ignoring case, unlike Janus, where each ConditionOperator has its own test.
                If _op = ConditionOperator.BeginsWith Then esito = t.StartsWith(_val, StringComparison.CurrentCultureIgnoreCase) Else esito = t.IndexOf(_val, StringComparison.CurrentCultureIgnoreCase) >= 0
            End If
            For i As Integer = 0 To _figlie.Count - 1
                Dim v As Boolean = _figlie(i).Value.Valuta(r)
                If i = 0 AndAlso _col Is Nothing Then
                    esito = v
                ElseIf _figlie(i).Key = LogicalOperator.Or Then
                    esito = esito OrElse v
                Else
                    esito = esito AndAlso v
                End If
            Next
            Return esito
        End Function
    End Class

    Public Class RowActionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As GridEXRow
        Public Sub New(ByVal r As GridEXRow)
            Row = r
        End Sub
    End Class
    Public Class RowLoadEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As GridEXRow
        Public Sub New(ByVal r As GridEXRow)
            Row = r
        End Sub
    End Class
    Public Class ColumnActionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Column As GridEXColumn
        Public Sub New(ByVal c As GridEXColumn)
            Column = c
        End Sub
    End Class
    Public Class DropDownHideEventArgs
        Inherits EventArgs
        Public ReadOnly Property Column As GridEXColumn
        Public Sub New(ByVal c As GridEXColumn)
            Column = c
        End Sub
    End Class

End Namespace
