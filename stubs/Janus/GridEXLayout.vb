' Stand-in for Janus.Windows.GridEX.GridEXLayout: the grid layout, in this stand-in's own plain text format.
'
' Layout text (the resx string <grid>_DesignTimeLayout.LayoutString), one item per line, fields split by "|",
' fields trimmed, empty lines and lines starting with "#" skipped, keys matched case-insensitively:
'   table|<key>[|<name>=<value>]...                 optional first line; setting: rowcheck=True (a row check box
'                                                   without a selector column); the key is not read
'   column|<key>|<caption>|<datamember>|<kind>|<width>|<visible>[|<format>[|noedit]]
'   childtable|<key>|<datamember>                   next column lines belong to a child table, not shown (the code
'                                                   adds no child rows)
'   dropdown|<key>|<valuemember>|<displaymember>    a drop-down list: GridEX.DropDowns("<key>") or by index in order
'   ddcolumn|<key>|<caption>|<datamember>|<kind>|<width>|<visible>   a column of the last dropdown
' <kind>: text | check | selector (check box that is the row's IsChecked) | link (raises LinkClicked) | date |
'         number | dropdown:<dropdownkey> (picks from that drop-down's rows, raises DropDownHide)
' <datamember>: the bound DataTable's column (SetDataBinding); empty = the key. <width> pixels; <visible> True/False;
' <format> a .NET format string for display (may be empty); noedit = read-only column.
' Column order is index order (Cells(0) = first column line). On an unbound grid Cells("key") of a key not in the
' layout creates a plain text column.

Namespace Janus.Windows.GridEX

    Public Class GridEXLayout
        Public Property LayoutString As String = ""

        ' Applies the layout to a grid: root table columns, child tables, drop-downs.
        Friend Sub Apply(ByVal grid As GridEX)
            Dim tbl As GridEXTable = grid.RootTable
            Dim dd As GridEXDropDown = Nothing
            tbl.Columns.ClearSilently()
            grid.DropDowns.Clear()
            For Each riga As String In (If(LayoutString, "")).Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                If riga.Trim = "" OrElse riga.Trim.StartsWith("#") Then Continue For
                Dim f() As String = riga.Split("|"c)
                For i As Integer = 0 To f.Length - 1
                    f(i) = f(i).Trim
                Next
                Select Case f(0).ToLowerInvariant
                    Case "table"
                        For i As Integer = 2 To f.Length - 1
                            Dim kv() As String = f(i).Split("="c)
                            If kv.Length = 2 AndAlso kv(0).Trim.ToLowerInvariant = "rowcheck" Then tbl.RowCheck = (kv(1).Trim.ToLowerInvariant = "true")
                        Next
                    Case "column"
                        tbl.Columns.AddColumn(LeggiColonna(f))
                    Case "childtable"
                        tbl = New GridEXTable(Nothing)
                    Case "dropdown"
                        dd = New GridEXDropDown(Campo(f, 1))
                        dd.ValueMember = Campo(f, 2)
                        dd.DisplayMember = Campo(f, 3)
                        grid.DropDowns.Add(dd)
                    Case "ddcolumn"
                        If dd IsNot Nothing Then dd.Table.Columns.AddColumn(LeggiColonna(f))
                End Select
            Next
        End Sub

        Private Shared Function Campo(ByVal f() As String, ByVal i As Integer) As String
            If i < f.Length Then Return f(i)
            Return ""
        End Function

        Private Shared Function LeggiColonna(ByVal f() As String) As GridEXColumn
            Dim c As New GridEXColumn(Campo(f, 1))
            c.Caption = If(Campo(f, 2) = "", c.Key, Campo(f, 2))
            c.DataMember = Campo(f, 3)
            Dim kind As String = Campo(f, 4).ToLowerInvariant
            If kind.StartsWith("dropdown:") Then
                c.Kind = "dropdown"
                c.DropDownKey = Campo(f, 4).Substring(9).Trim
            ElseIf kind <> "" Then
                c.Kind = kind
            End If
            Dim w As Integer
            If Integer.TryParse(Campo(f, 5), w) AndAlso w > 0 Then c.Width = w
            If Campo(f, 6) <> "" Then c.Visible = (Campo(f, 6).ToLowerInvariant <> "false")
            c.FormatString = Campo(f, 7)
            If Campo(f, 8).ToLowerInvariant = "noedit" Then c.EditType = EditType.NoEdit
            Return c
        End Function
    End Class

End Namespace
