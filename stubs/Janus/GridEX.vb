' Stand-in for Janus.Windows.GridEX.GridEX: a grid over DataGridView, columns from the layout text (GridEXLayout.vb).
Imports System.ComponentModel

Namespace Janus.Windows.GridEX

    Public Class GridEX
        Inherits DataGridView
        Implements ISupportInitialize

        Private ReadOnly _root As GridEXTable
        Private ReadOnly _righe As New List(Of GridEXRow)     ' every top-level row (model)
        Private _vista As New List(Of GridEXRow)               ' rows passing the filters, as shown
        Private _table As DataTable
        Private _daRileggere As Boolean                        ' the bound table changed
        Private _strutturaCambiata As Boolean = True
        Private _vistaCambiata As Boolean = True               ' the DataGridView must be rebuilt
        Private _filtra As Boolean = True                      ' the rows shown must be chosen again
        Private _sync As Integer
        Private _corrente As Integer = -1
        Private _filterMode As FilterMode = FilterMode.None
        Private ReadOnly _filtriRiga As New Dictionary(Of GridEXColumn, String)
        Private ReadOnly _caselleFiltro As New List(Of TextBox)
        Private _allowEdit As InheritableBoolean = InheritableBoolean.Default
        Friend Scrivendo As Boolean

        Public Event RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs)
        Public Event FormattingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs)
        Public Event LinkClicked(ByVal sender As Object, ByVal e As ColumnActionEventArgs)
        Public Event CellUpdated(ByVal sender As Object, ByVal e As ColumnActionEventArgs)
        Public Event DropDownHide(ByVal sender As Object, ByVal e As DropDownHideEventArgs)

        Public Sub New()
            _root = New GridEXTable(Me)
            DropDowns = New GridEXDropDownCollection()
            SelectedItems = New GridEXSelectedItemCollection(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            RowHeadersWidth = 24
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            BackgroundColor = SystemColors.Window
        End Sub

#Region "Settings read by the designers"
        ''' <summary>
        ''' GroupByBoxVisible, RecordNavigator, TotalRow, GroupTotals and Hierarchical are only
        ''' stored in this stub, and the grid never draws a group-by box, record navigator, totals
        ''' row or child tables from them, unlike Janus GridEX, where these settings change what the
        ''' grid shows.
        ''' </summary>
        Public Property FilterRowButtonStyle As FilterRowButtonStyle
        Public Property VisualStyle As VisualStyle
        Public Property BoundMode As BoundMode
        Public Property SettingsKey As String
        Public Property UseCompatibleTextRendering As Boolean
        Public Property DynamicFiltering As Boolean
        Public Property EnterKeyBehavior As EnterKeyBehavior
        Public Property FilterRowUpdateMode As FilterRowUpdateMode
        Public Property GroupByBoxVisible As Boolean
        Public Property AllowColumnDrag As Boolean
        Public Property RecordNavigator As Boolean
        Public Property BuiltInTextsData As String
        Public Property CenterSingleCard As Boolean
        Public Property AcceptsEscape As Boolean
        Public Property HideSelection As HideSelection
        Public Property TotalRow As InheritableBoolean
        Public Property TotalRowPosition As TotalRowPosition
        ''' <summary>
        ''' AllowDelete is only stored, and row deletion by the user stays off because
        ''' AllowUserToDeleteRows is False in the constructor, unlike Janus GridEX, where
        ''' AllowDelete decides whether the user may delete rows.
        ''' </summary>
        Public Property AllowDelete As InheritableBoolean
        Public Property AllowRemoveColumns As InheritableBoolean
        Public Property ColumnSetHeaders As InheritableBoolean
        Public ReadOnly Property GroupTotalRowFormatStyle As New GridEXFormatStyle
        Public Property GroupTotals As GroupTotals
        Public Property Hierarchical As Boolean
        Public Property UpdateMode As UpdateMode
        Public ReadOnly Property DropDowns As GridEXDropDownCollection
        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection

        Public Property ColumnAutoResize As Boolean
            Get
                Return AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End Get
            Set(ByVal value As Boolean)
                AutoSizeColumnsMode = If(value, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            End Set
        End Property
        Public Property AlternatingColors As Boolean
            Get
                Return AlternatingRowsDefaultCellStyle.BackColor <> Color.Empty
            End Get
            Set(ByVal value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.FromArgb(235, 242, 250), Color.Empty)
            End Set
        End Property
        Public Property AllowEdit As InheritableBoolean
            Get
                Return _allowEdit
            End Get
            Set(ByVal value As InheritableBoolean)
                _allowEdit = value
                StrutturaCambiata()
            End Set
        End Property
        Public WriteOnly Property DesignTimeLayout As GridEXLayout
            Set(ByVal value As GridEXLayout)
                If value IsNot Nothing Then value.Apply(Me)
                StrutturaCambiata()
            End Set
        End Property
        Public ReadOnly Property RootTable As GridEXTable
            Get
                Return _root
            End Get
        End Property
        Public Property FilterMode As FilterMode
            Get
                Return _filterMode
            End Get
            Set(ByVal value As FilterMode)
                _filterMode = value
                If value = FilterMode.None Then _filtriRiga.Clear()
                StrutturaCambiata()
            End Set
        End Property
        Public WriteOnly Property CurrentColumn As GridEXColumn
            Set(ByVal value As GridEXColumn)
                Aggiorna()
                Dim i As Integer = IndiceVista(value)
                If i < 0 OrElse _corrente < 0 Then Return
                Try
                    If Columns(i).Visible Then CurrentCell = Rows(_corrente).Cells(i)
                Catch
                End Try
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            StrutturaCambiata()
        End Sub
#End Region

#Region "Rows"
        ' The rows shown (after the filters), the current one and those by position.
        Public Shadows ReadOnly Property RowCount As Integer
            Get
                Rileggi()
                Return _vista.Count
            End Get
        End Property
        Public ReadOnly Property RecordCount As Integer
            Get
                Return RowCount
            End Get
        End Property
        Public Property Row As Integer
            Get
                Rileggi()
                Return _corrente
            End Get
            Set(ByVal value As Integer)
                Rileggi()
                If value < 0 OrElse value >= _vista.Count Then Return
                _corrente = value
                SelectedItems.Posizioni.Clear()
                SelectedItems.Posizioni.Add(value)
                MostraSelezione()
            End Set
        End Property
        Public Function GetRow() As GridEXRow
            Return GetRow(Row)
        End Function
        Public Function GetRow(ByVal position As Integer) As GridEXRow
            Rileggi()
            If position < 0 OrElse position >= _vista.Count Then Return Nothing
            Return _vista(position)
        End Function
        Public Function GetRows() As GridEXRow()
            Rileggi()
            Return _vista.ToArray()
        End Function
        Public Function GetDataRows() As GridEXRow()
            Return GetRows()
        End Function
        Public Function GetCheckedRows() As GridEXRow()
            Rileggi()
            Return _vista.FindAll(Function(r) r.IsChecked).ToArray()
        End Function
        Public Function AddItem() As GridEXRow
            Rileggi()
            Dim r As GridEXRow
            If _table IsNot Nothing Then
                Dim dr As DataRow = _table.NewRow()
                Scrivendo = True
                _table.Rows.Add(dr)
                Scrivendo = False
                r = New GridEXRow(_root, Me, dr)
            Else
                r = New GridEXRow(_root, Me)
            End If
            _righe.Add(r)
            r.ViewIndex = _vista.Count
            _vista.Add(r)
            If _corrente < 0 Then _corrente = 0
            If Not _vistaCambiata AndAlso Not _strutturaCambiata Then AggiungiRigaVista(r) Else Invalidate()
            Return r
        End Function
        Public Sub ClearItems()
            _righe.Clear()
            _vista.Clear()
            _corrente = -1
            SelectedItems.Posizioni.Clear()
            VistaCambiata()
        End Sub
        Public Sub Refetch()
            If _table IsNot Nothing Then _daRileggere = True
            VistaCambiata()
        End Sub
        Public Sub ExpandRecords()
            VistaCambiata()
        End Sub
        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            If _table IsNot Nothing Then
                RemoveHandler _table.RowChanged, AddressOf TabellaCambiata
                RemoveHandler _table.RowDeleted, AddressOf TabellaCambiata
                RemoveHandler _table.TableCleared, AddressOf TabellaSvuotata
            End If
            If TypeOf dataSource Is DataSet Then
                _table = CType(dataSource, DataSet).Tables(dataMember)
            Else
                _table = TryCast(dataSource, DataTable)
            End If
            _righe.Clear()
            _corrente = -1
            If _table IsNot Nothing Then
                If _root.Columns.Count = 0 Then
                    For Each dc As DataColumn In _table.Columns
                        _root.Columns.Add(dc.ColumnName).DataMember = dc.ColumnName
                    Next
                End If
                AddHandler _table.RowChanged, AddressOf TabellaCambiata
                AddHandler _table.RowDeleted, AddressOf TabellaCambiata
                AddHandler _table.TableCleared, AddressOf TabellaSvuotata
                _daRileggere = True
            End If
            StrutturaCambiata()
        End Sub
        Private Sub TabellaCambiata(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            If Not Scrivendo Then _daRileggere = True : VistaCambiata()
        End Sub
        Private Sub TabellaSvuotata(ByVal sender As Object, ByVal e As DataTableClearEventArgs)
            _daRileggere = True
            VistaCambiata()
        End Sub

        ' Brings the model in line with the bound table and the filters (the rows shown and their positions).
        Private Sub Rileggi()
            If _daRileggere AndAlso _table IsNot Nothing Then
                _daRileggere = False
                Dim vecchie As New Dictionary(Of DataRow, GridEXRow)
                For Each r As GridEXRow In _righe
                    If r.DataRow IsNot Nothing AndAlso Not vecchie.ContainsKey(r.DataRow) Then vecchie.Add(r.DataRow, r)
                Next
                _righe.Clear()
                For Each dr As DataRow In _table.Rows
                    If dr.RowState = DataRowState.Deleted OrElse dr.RowState = DataRowState.Detached Then Continue For
                    Dim r As GridEXRow = Nothing
                    If Not vecchie.TryGetValue(dr, r) Then r = New GridEXRow(_root, Me, dr)
                    _righe.Add(r)
                Next
                _filtra = True
            End If
            If _filtra Then
                _filtra = False
                _vistaCambiata = True
                For Each r As GridEXRow In _righe
                    r.ViewIndex = -1
                Next
                _vista = _righe.FindAll(AddressOf PassaFiltri)
                For i As Integer = 0 To _vista.Count - 1
                    _vista(i).ViewIndex = i
                Next
                If _corrente >= _vista.Count Then _corrente = _vista.Count - 1
                If _corrente < 0 AndAlso _vista.Count > 0 Then _corrente = 0
                SelectedItems.Posizioni.RemoveAll(Function(p) p >= _vista.Count)
                If SelectedItems.Posizioni.Count = 0 AndAlso _corrente >= 0 Then SelectedItems.Posizioni.Add(_corrente)
            End If
        End Sub

        Private Function PassaFiltri(ByVal r As GridEXRow) As Boolean
            If _root.FilterCondition IsNot Nothing AndAlso Not _root.FilterCondition.Valuta(r) Then Return False
            For Each kv As KeyValuePair(Of GridEXColumn, String) In _filtriRiga
                If kv.Value <> "" AndAlso New GridEXCell(r, kv.Key).Text.IndexOf(kv.Value, StringComparison.CurrentCultureIgnoreCase) < 0 Then Return False
            Next
            Return True
        End Function

        Friend Sub EliminaRiga(ByVal r As GridEXRow)
            If r.DataRow IsNot Nothing AndAlso r.DataRow.RowState <> DataRowState.Deleted Then
                Scrivendo = True
                r.DataRow.Delete()
                Scrivendo = False
            End If
            _righe.Remove(r)
            VistaCambiata()
        End Sub
#End Region

#Region "View (the DataGridView)"
        Friend Sub StrutturaCambiata()
            _strutturaCambiata = True
            _filtra = True
            Invalidate()
        End Sub
        Friend Sub VistaCambiata()
            _vistaCambiata = True
            _filtra = True
            Invalidate()
        End Sub

        ' Rebuilds the DataGridView's columns and rows from the model when they are out of date.
        Friend Sub Aggiorna()
            If _sync > 0 Then Return
            Rileggi()
            If Not _strutturaCambiata AndAlso Not _vistaCambiata Then Return
            _sync += 1
            Try
                Rows.Clear()
                If _strutturaCambiata Then CostruisciColonne()
                _strutturaCambiata = False
                _vistaCambiata = False
                For Each r As GridEXRow In _vista
                    AggiungiRigaVista(r)
                Next
            Finally
                _sync -= 1
            End Try
            MostraSelezione()
        End Sub

        ' The DataGridView column showing a grid column (its Tag), -1 when none; the row check box column has no Tag.
        Private Function IndiceVista(ByVal c As GridEXColumn) As Integer
            For i As Integer = 0 To Columns.Count - 1
                If Columns(i).Tag Is c Then Return i
            Next
            Return -1
        End Function

        Private Sub CostruisciColonne()
            Columns.Clear()
            If _root.RowCheck Then
                Dim sel As New DataGridViewCheckBoxColumn()
                sel.Name = "__check"
                sel.HeaderText = ""
                sel.Width = 24
                Columns.Add(sel)
            End If
            For Each c As GridEXColumn In _root.Columns
                Dim dc As DataGridViewColumn
                Select Case c.Kind
                    Case "check", "selector"
                        dc = New DataGridViewCheckBoxColumn()
                    Case "link"
                        dc = New DataGridViewLinkColumn()
                    Case "dropdown"
                        Dim cb As New DataGridViewComboBoxColumn()
                        cb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                        Dim dd As GridEXDropDown = DropDowns(c.DropDownKey)
                        If dd IsNot Nothing Then
                            For Each r As GridEXRow In dd.Righe
                                If Not cb.Items.Contains(dd.TestoDi(r)) Then cb.Items.Add(dd.TestoDi(r))
                            Next
                        End If
                        dc = cb
                    Case Else
                        dc = New DataGridViewTextBoxColumn()
                End Select
                dc.Name = c.Key
                dc.HeaderText = c.Caption
                dc.Width = c.Width
                dc.MinimumWidth = 5
                dc.Visible = c.Visible
                dc.Tag = c
                ' Every column is made NotSortable, so a header click never sorts the rows in this
                ' stub, unlike Janus GridEX, which sorts by a column when its header is clicked.
                dc.SortMode = DataGridViewColumnSortMode.NotSortable
                dc.ReadOnly = (_allowEdit = InheritableBoolean.False) OrElse c.EditType = EditType.NoEdit
                If c.Kind = "selector" Then dc.ReadOnly = False
                If c.FormatString <> "" Then dc.DefaultCellStyle.Format = c.FormatString
                If c.Kind = "number" Then dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Columns.Add(dc)
            Next
            CostruisciFiltri()
        End Sub

        Private Function ValoreVista(ByVal r As GridEXRow, ByVal c As GridEXColumn) As Object
            Dim v As Object = r.LeggiValore(c)
            If IsDBNull(v) Then v = Nothing
            Select Case c.Kind
                Case "check", "selector"
                    Dim b As Boolean
                    If v IsNot Nothing Then Boolean.TryParse(Convert.ToString(v), b)
                    If v IsNot Nothing AndAlso Not TypeOf v Is String AndAlso Not TypeOf v Is Boolean Then
                        Try
                            b = CBool(v)
                        Catch
                        End Try
                    End If
                    Return b
                Case "dropdown"
                    If v Is Nothing Then Return Nothing
                    Dim testo As String = Convert.ToString(v)
                    Dim dd As GridEXDropDown = DropDowns(c.DropDownKey)
                    If dd IsNot Nothing Then
                        For Each dr As GridEXRow In dd.Righe
                            If Convert.ToString(dd.ValoreDi(dr)) = testo Then testo = dd.TestoDi(dr) : Exit For
                        Next
                    End If
                    Dim cb As DataGridViewComboBoxColumn = TryCast(Columns(IndiceVista(c)), DataGridViewComboBoxColumn)
                    If cb IsNot Nothing AndAlso Not cb.Items.Contains(testo) Then cb.Items.Add(testo)
                    Return testo
            End Select
            Return v
        End Function

        Private Sub AggiungiRigaVista(ByVal r As GridEXRow)
            If _strutturaCambiata Then Return
            _sync += 1
            Try
                Dim valori(Columns.Count - 1) As Object
                For i As Integer = 0 To Columns.Count - 1
                    Dim c As GridEXColumn = TryCast(Columns(i).Tag, GridEXColumn)
                    valori(i) = If(c Is Nothing, CObj(r.IsChecked), ValoreVista(r, c))
                Next
                Dim idx As Integer = Rows.Add(valori)
                RaiseEvent FormattingRow(Me, New RowLoadEventArgs(r))
                ApplicaStili(r, idx)
            Finally
                _sync -= 1
            End Try
        End Sub

        Private Sub ApplicaStili(ByVal r As GridEXRow, ByVal idx As Integer)
            For Each kv As KeyValuePair(Of GridEXColumn, GridEXFormatStyle) In r.Stili
                Dim i As Integer = IndiceVista(kv.Key)
                If i >= 0 AndAlso kv.Value IsNot Nothing Then Rows(idx).Cells(i).Style.ForeColor = kv.Value.ForeColor
            Next
        End Sub

        ' A model cell changed: show it, or rebuild when it changes which rows pass the filters.
        Friend Sub AggiornaCellaVista(ByVal r As GridEXRow, ByVal c As GridEXColumn)
            If _sync > 0 Then Return
            If _strutturaCambiata OrElse _vistaCambiata Then Invalidate() : Return
            Dim i As Integer = IndiceVista(c)
            If i < 0 Then
                If _root.Columns.IndexOf(c) >= 0 Then StrutturaCambiata()
                Return
            End If
            If r.ViewIndex < 0 OrElse r.ViewIndex >= Rows.Count Then Return
            _sync += 1
            Try
                Rows(r.ViewIndex).Cells(i).Value = ValoreVista(r, c)
                ApplicaStili(r, r.ViewIndex)
            Finally
                _sync -= 1
            End Try
        End Sub
        Friend Sub RigaCambiata(ByVal r As GridEXRow)
            If _sync > 0 OrElse _strutturaCambiata OrElse _vistaCambiata Then Return
            If _root.FilterCondition IsNot Nothing OrElse _filtriRiga.Count > 0 Then VistaCambiata() : Return
            If _root.RowCheck AndAlso r.ViewIndex >= 0 AndAlso r.ViewIndex < Rows.Count AndAlso Columns.Count > 0 AndAlso Columns(0).Tag Is Nothing Then
                _sync += 1
                Rows(r.ViewIndex).Cells(0).Value = r.IsChecked
                _sync -= 1
            End If
            For Each c As GridEXColumn In _root.Columns
                If c.Kind = "selector" Then AggiornaCellaVista(r, c)
            Next
            If r.ViewIndex >= 0 AndAlso r.ViewIndex < Rows.Count Then
                RaiseEvent FormattingRow(Me, New RowLoadEventArgs(r))
                ApplicaStili(r, r.ViewIndex)
            End If
        End Sub

        Friend Sub MostraSelezione()
            If _sync > 0 OrElse _strutturaCambiata OrElse _vistaCambiata Then Return
            _sync += 1
            Try
                ClearSelection()
                If _corrente >= 0 AndAlso _corrente < Rows.Count Then
                    For i As Integer = 0 To Columns.Count - 1
                        If Columns(i).Visible Then CurrentCell = Rows(_corrente).Cells(i) : Exit For
                    Next
                End If
                For Each p As Integer In SelectedItems.Posizioni
                    If p >= 0 AndAlso p < Rows.Count Then Rows(p).Selected = True
                Next
            Catch
            Finally
                _sync -= 1
            End Try
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If _strutturaCambiata OrElse _vistaCambiata OrElse _daRileggere Then Aggiorna()
            MyBase.OnPaint(e)
        End Sub
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Aggiorna()
        End Sub

        ' The current row and the selection follow the DataGridView only when the user moves them (mouse or keys);
        ' the DataGridView's own resets (when shown, focused) are undone.
        Private _utente As Boolean
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            _utente = True
            Try
                MyBase.OnMouseDown(e)
            Finally
                _utente = False
            End Try
        End Sub
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            _utente = True
            Try
                Return MyBase.ProcessDataGridViewKey(e)
            Finally
                _utente = False
            End Try
        End Function
        Private Sub Ripristina()
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf MostraSelezione))
        End Sub
        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If _sync > 0 Then Return
            If Not _utente Then Ripristina() : Return
            If CurrentCell IsNot Nothing Then _corrente = CurrentCell.RowIndex
        End Sub
        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If _sync > 0 Then Return
            If Not _utente Then Ripristina() : Return
            SelectedItems.Posizioni.Clear()
            For Each dr As DataGridViewRow In SelectedRows
                SelectedItems.Posizioni.Add(dr.Index)
            Next
        End Sub
        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex >= 0 AndAlso e.RowIndex < _vista.Count Then RaiseEvent RowDoubleClick(Me, New RowActionEventArgs(_vista(e.RowIndex)))
        End Sub
        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim c As GridEXColumn = TryCast(Columns(e.ColumnIndex).Tag, GridEXColumn)
            If c IsNot Nothing AndAlso c.Kind = "link" Then
                _corrente = e.RowIndex
                RaiseEvent LinkClicked(Me, New ColumnActionEventArgs(c))
            End If
        End Sub
        Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If IsCurrentCellDirty AndAlso (TypeOf CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf CurrentCell Is DataGridViewComboBoxCell) Then
                CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub
        ' A cell edited by the user goes to the model; CellUpdated (and DropDownHide for a drop-down column) follow.
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If _sync > 0 OrElse e.RowIndex < 0 OrElse e.RowIndex >= _vista.Count OrElse e.ColumnIndex < 0 Then Return
            Dim r As GridEXRow = _vista(e.RowIndex)
            Dim v As Object = Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            Dim c As GridEXColumn = TryCast(Columns(e.ColumnIndex).Tag, GridEXColumn)
            If c Is Nothing Then
                _sync += 1
                r.IsChecked = CBool(If(v, False))
                _sync -= 1
                Return
            End If
            _sync += 1
            Try
                If c.Kind = "dropdown" Then
                    Dim dd As GridEXDropDown = DropDowns(c.DropDownKey)
                    If dd IsNot Nothing Then
                        dd.Seleziona(v)
                        If dd.Selezionata >= 0 Then v = dd.ValoreDi(dd.Righe(dd.Selezionata))
                    End If
                End If
                r.ScriviValore(c, v)
            Catch ex As Exception
            Finally
                _sync -= 1
            End Try
            _corrente = e.RowIndex
            Dim evento As MethodInvoker = Sub()
                                              If c.Kind = "dropdown" Then RaiseEvent DropDownHide(Me, New DropDownHideEventArgs(c))
                                              RaiseEvent CellUpdated(Me, New ColumnActionEventArgs(c))
                                          End Sub
            If IsHandleCreated Then BeginInvoke(evento) Else evento()
        End Sub
        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
        End Sub
#End Region

#Region "Filter row"
        ' FilterMode Automatic: a text box over each column header; a row is shown when each box's text is in its cell.
        Private Sub CostruisciFiltri()
            For Each t As TextBox In _caselleFiltro
                Controls.Remove(t)
                t.Dispose()
            Next
            _caselleFiltro.Clear()
            If _filterMode = FilterMode.None Then
                ColumnHeadersHeight = 23
                Return
            End If
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ColumnHeadersHeight = 46

            For i As Integer = 0 To Columns.Count - 1
                Dim c As GridEXColumn = TryCast(Columns(i).Tag, GridEXColumn)
                If c Is Nothing Then Continue For
                Dim t As New TextBox()
                t.Tag = c
                t.BorderStyle = BorderStyle.FixedSingle
                Dim testo As String = Nothing
                If _filtriRiga.TryGetValue(c, testo) Then t.Text = testo
                AddHandler t.TextChanged, AddressOf FiltroRigaCambiato
                _caselleFiltro.Add(t)
                Controls.Add(t)
            Next
            PosizionaFiltri()
        End Sub
        Private Sub FiltroRigaCambiato(ByVal sender As Object, ByVal e As EventArgs)
            Dim t As TextBox = CType(sender, TextBox)
            _filtriRiga(CType(t.Tag, GridEXColumn)) = t.Text
            VistaCambiata()
            Aggiorna()
        End Sub
        Private Sub PosizionaFiltri()
            For i As Integer = 0 To _caselleFiltro.Count - 1
                Dim t As TextBox = _caselleFiltro(i)
                Dim j As Integer = IndiceVista(CType(t.Tag, GridEXColumn))
                If j < 0 Then Continue For                     ' its column is being rebuilt
                Dim rett As Rectangle = GetColumnDisplayRectangle(j, False)
                t.Visible = Columns(j).Visible AndAlso rett.Width > 0
                If t.Visible Then t.SetBounds(rett.X + 1, ColumnHeadersHeight - 22, rett.Width - 2, 20)
            Next
        End Sub
        ' With the filter row the header text goes in the upper half, above the boxes.
        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex <> -1 OrElse e.ColumnIndex < 0 OrElse _filterMode = FilterMode.None OrElse e.Handled Then Return
            e.PaintBackground(e.ClipBounds, False)
            Dim r As Rectangle = e.CellBounds
            TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), If(e.CellStyle.Font, Font), New Rectangle(r.X + 2, r.Y + 2, r.Width - 4, r.Height - 24), If(e.CellStyle.ForeColor.IsEmpty, SystemColors.ControlText, e.CellStyle.ForeColor), TextFormatFlags.Left Or TextFormatFlags.Top Or TextFormatFlags.EndEllipsis)
            e.Handled = True
        End Sub
        Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            PosizionaFiltri()
        End Sub
        Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
            MyBase.OnScroll(e)
            PosizionaFiltri()
        End Sub
        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            PosizionaFiltri()
        End Sub
#End Region

        ' A small window that shows or hides the columns.
        Public Sub ShowFieldChooser(ByVal owner As Form, ByVal caption As String)
            Dim f As New Form()
            f.Text = caption
            f.Size = New Size(260, 360)
            f.StartPosition = FormStartPosition.CenterParent
            Dim lista As New CheckedListBox()
            lista.Dock = DockStyle.Fill
            lista.CheckOnClick = True
            For Each c As GridEXColumn In _root.Columns
                lista.Items.Add(c.Caption, c.Visible)
            Next
            AddHandler lista.ItemCheck, Sub(s, e) _root.Columns(e.Index).Visible = (e.NewValue = CheckState.Checked)
            f.Controls.Add(lista)
            f.Show(owner)
        End Sub
    End Class

End Namespace
