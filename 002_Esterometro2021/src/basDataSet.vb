Module basDataSet
    ''' <summary>
    ''' Fills the table of the data set with the rows of the recordset from its current row on, as
    ''' OleDbDataAdapter.Fill(DataSet, Recordset, String) does (Mono has no OleDb to do it): the table is
    ''' made from the recordset's fields when missing, rows are appended. Returns the rows added.
    ''' </summary>
    Public Function RiempiDaRecordset(ByVal ds As DataSet, ByVal rs As ADODB.Recordset, ByVal Tabella As String) As Integer
        Dim Righe As New List(Of Object())
        Dim Nomi As New List(Of String)
        Dim Campo As ADODB.Field
        For Each Campo In rs.Fields
            Nomi.Add(Campo.Name)
        Next
        Do While Not rs.EOF
            Dim Valori(Nomi.Count - 1) As Object
            For i As Integer = 0 To Nomi.Count - 1
                Valori(i) = rs.Fields(i).Value
            Next
            Righe.Add(Valori)
            rs.MoveNext()
        Loop
        If Not ds.Tables.Contains(Tabella) Then ds.Tables.Add(Tabella)
        Dim t As DataTable = ds.Tables(Tabella)
        For i As Integer = 0 To Nomi.Count - 1
            If Not t.Columns.Contains(Nomi(i)) Then
                ' The column takes the type of its values (Object when they differ or are all Null).
                Dim Tipi = Righe.Where(Function(r) Not IsDBNull(r(i)) AndAlso r(i) IsNot Nothing).Select(Function(r) r(i).GetType()).Distinct().ToList()
                t.Columns.Add(Nomi(i), If(Tipi.Count = 1, Tipi(0), GetType(Object)))
            End If
        Next
        For Each Valori In Righe
            Dim Riga As DataRow = t.NewRow()
            For i As Integer = 0 To Nomi.Count - 1
                Riga(Nomi(i)) = If(Valori(i), DBNull.Value)
            Next
            t.Rows.Add(Riga)
        Next
        t.AcceptChanges()
        Return Righe.Count
    End Function
End Module
