' Stands in for ADO (ADODB COM) over SQLite: the Recordset (rows read at Open, edits written back by rowid).
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Recordset
        Private Const RID As String = "ADO_ROWID_"

        Friend Class Colonna
            Public Nome As String
            Public Tipo As JetSql.TipoCampo
            Public Dimensione As Integer
            Public Scrivibile As Boolean
        End Class

        Private Class Riga
            Public Valori As Object()
            Public RowId As Long
            Public Cancellata As Boolean
        End Class

        Friend Colonne As New List(Of Colonna)
        Private mRighe As New List(Of Riga)
        Private mConn As Connection
        Private mAperto As Boolean
        Private mCursore As CursorTypeEnum
        Private mBlocco As LockTypeEnum
        Private mServer As Boolean
        Private mTabella As String
        Private mPos As Integer
        Private mBuffer As Object()
        Private mCambiati As Boolean()
        Private mNuova As Boolean

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        ' rs("X") returns the Field; rs!X = v and rs("X") = v set its value.
        Default Public Property Item(Index As Object) As Object
            Get
                Return Fields(Index)
            End Get
            Set(value As Object)
                Fields(Index).Value = value
            End Set
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Aperto()
                Return Not mNuova AndAlso mPos >= mRighe.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Aperto()
                If mCursore = CursorTypeEnum.adOpenForwardOnly AndAlso mServer Then Return -1
                Return mRighe.Where(Function(r) Not r.Cancellata).Count() + If(mNuova, 1, 0)
            End Get
        End Property

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(mAperto, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public Sub Open(Source As Object, Optional ActiveConnection As Object = Nothing, Optional CursorType As CursorTypeEnum = CType(-1, CursorTypeEnum), Optional LockType As LockTypeEnum = CType(-1, LockTypeEnum))
            If mAperto Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            Dim parametri As Parameters = Nothing
            Dim sql As String
            Dim comando As Command = TryCast(Source, Command)
            If comando IsNot Nothing Then
                sql = comando.CommandText
                parametri = comando.Parameters
                If ActiveConnection Is Nothing Then ActiveConnection = comando.ActiveConnection
            Else
                sql = CStr(Source)
            End If
            ' Only a Connection object is accepted here. A connection string, which ADO's Open
            ' also takes, fails this cast.
            mConn = DirectCast(ActiveConnection, Connection)
            mCursore = If(CursorType = CType(-1, CursorTypeEnum), CursorTypeEnum.adOpenForwardOnly, CursorType)
            mBlocco = If(LockType = CType(-1, LockTypeEnum), LockTypeEnum.adLockReadOnly, LockType)
            mServer = mConn.CursorLocation <> CursorLocationEnum.adUseClient
            ' A bare (bracketed) table name opens the whole table.
            Dim m As Match = Regex.Match(sql, "^\s*\[?([\w ]+?)\]?\s*$")
            If m.Success AndAlso Not Regex.IsMatch(sql, "^\s*SELECT\s", RegexOptions.IgnoreCase) Then sql = "SELECT * FROM [" & m.Groups(1).Value & "]"
            ' A single-table SELECT can be edited: its rows carry the SQLite rowid.
            mTabella = Nothing
            If mBlocco <> LockTypeEnum.adLockReadOnly Then
                m = Regex.Match(sql, "^\s*SELECT\s+(TOP\s+\d+\s+)?.*?\bFROM\s+\[?(\w+)\]?(\s+(WHERE|ORDER)\b.*)?\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                ' Queries with JOIN, GROUP BY, DISTINCT or UNION stay read-only here, while Jet
                ' can update many join queries through ADO.
                If m.Success AndAlso Not Regex.IsMatch(sql, "\b(JOIN|GROUP\s+BY|DISTINCT|UNION)\b", RegexOptions.IgnoreCase) Then
                    mTabella = m.Groups(2).Value
                    sql = Regex.Replace(sql, "^\s*SELECT\s+(TOP\s+\d+\s+)?", "SELECT $1[" & mTabella & "].rowid AS " & RID & ", ", RegexOptions.IgnoreCase)
                End If
            End If
            Colonne.Clear()
            mRighe.Clear()
            Dim iRid As Integer = -1
            Using cmd As SqliteCommand = mConn.CreaComando(sql, parametri)
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    Dim indici As New List(Of Integer)
                    For i As Integer = 0 To rd.FieldCount - 1
                        If rd.GetName(i) = RID Then iRid = i : Continue For
                        Dim dichiarato As String = rd.GetDataTypeName(i)
                        Colonne.Add(New Colonna With {.Nome = rd.GetName(i), .Tipo = JetSql.TipoDa(dichiarato), .Dimensione = JetSql.DimensioneDa(dichiarato)})
                        indici.Add(i)
                    Next
                    NomiDoppi(rd, indici)
                    ' All rows are read once at Open, so every cursor type acts as a static
                    ' snapshot. Changes that others make after Open are not seen here, where ADO's
                    ' keyset and dynamic cursors would show them.
                    While rd.Read()
                        Dim r As New Riga With {.Valori = New Object(indici.Count - 1) {}}
                        For j As Integer = 0 To indici.Count - 1
                            r.Valori(j) = JetSql.Leggi(rd, indici(j), Colonne(j).Tipo)
                        Next
                        If iRid >= 0 Then r.RowId = rd.GetInt64(iRid)
                        mRighe.Add(r)
                    End While
                End Using
            End Using
            If mTabella IsNot Nothing Then
                Dim reali As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Using cmd As SqliteCommand = mConn.Db.CreateCommand()
                    cmd.CommandText = "PRAGMA table_info([" & mTabella & "])"
                    Using rd As SqliteDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            reali.Add(rd.GetString(1))
                        End While
                    End Using
                End Using
                For Each c As Colonna In Colonne
                    c.Scrivibile = reali.Contains(c.Nome) AndAlso Colonne.Where(Function(x) String.Equals(x.Nome, c.Nome, StringComparison.OrdinalIgnoreCase)).Count() = 1
                Next
            End If
            mPos = 0
            mNuova = False
            mBuffer = Nothing
            mAperto = True
        End Sub

        ' Jet names a column that appears twice in a join "Table.Column".
        Private Sub NomiDoppi(rd As SqliteDataReader, indici As List(Of Integer))
            Dim doppi = Colonne.GroupBy(Function(c) c.Nome.ToUpperInvariant()).Where(Function(g) g.Count() > 1).Select(Function(g) g.Key).ToList()
            If doppi.Count = 0 Then Return
            Dim schema As DataTable = rd.GetSchemaTable()
            For j As Integer = 0 To Colonne.Count - 1
                Dim tabella As String = schema.Rows(indici(j))("BaseTableName").ToString()
                If doppi.Contains(Colonne(j).Nome.ToUpperInvariant()) AndAlso tabella <> "" Then Colonne(j).Nome = tabella & "." & Colonne(j).Nome
            Next
        End Sub

        Public Sub Close()
            Aperto()
            Salva()
            mAperto = False
            Colonne.Clear()
            mRighe.Clear()
        End Sub

        Public Sub AddNew()
            Aperto()
            Modificabile()
            Salva()
            mNuova = True
            mBuffer = Enumerable.Repeat(Of Object)(DBNull.Value, Colonne.Count).ToArray()
            mCambiati = New Boolean(Colonne.Count - 1) {}
        End Sub

        Public Sub Update()
            Aperto()
            Salva()
        End Sub

        Public Sub Delete()
            Aperto()
            Modificabile()
            Corrente()
            mBuffer = Nothing
            ' The row is deleted at once for every lock type. With adLockBatchOptimistic, ADO
            ' would hold the deletion until UpdateBatch.
            Using cmd As SqliteCommand = mConn.Db.CreateCommand()
                cmd.CommandText = "DELETE FROM [" & mTabella & "] WHERE rowid=?"
                cmd.Parameters.Add(New SqliteParameter() With {.Value = mRighe(mPos).RowId})
                cmd.ExecuteNonQuery()
            End Using
            mRighe(mPos).Cancellata = True
        End Sub

        Public Sub MoveNext()
            Aperto()
            Salva()
            If mPos >= mRighe.Count Then Throw New InvalidOperationException(FuoriRiga)
            Do
                mPos += 1
            Loop While mPos < mRighe.Count AndAlso mRighe(mPos).Cancellata
        End Sub

        ' BOF is not kept: a move before the first row raises the same error as a move past EOF.
        Public Sub MovePrevious()
            Aperto()
            Salva()
            ' The cursor type is not checked, so moving back also works on a forward-only
            ' Recordset, where ADO raises an error.
            Dim i As Integer = mPos
            Do
                i -= 1
            Loop While i >= 0 AndAlso mRighe(i).Cancellata
            If i < 0 Then Throw New InvalidOperationException(FuoriRiga)
            mPos = i
        End Sub

        Public Sub MoveFirst()
            Aperto()
            Salva()
            Dim i As Integer = mRighe.FindIndex(Function(r) Not r.Cancellata)
            If i < 0 Then Throw New InvalidOperationException(FuoriRiga)
            mPos = i
        End Sub

        Public Sub MoveLast()
            Aperto()
            Salva()
            Dim i As Integer = mRighe.FindLastIndex(Function(r) Not r.Cancellata)
            If i < 0 Then Throw New InvalidOperationException(FuoriRiga)
            mPos = i
        End Sub

        Private Const FuoriRiga As String = "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record."

        Friend Function IndiceColonna(Index As Object) As Integer
            Aperto()
            If TypeOf Index Is String Then
                Dim nome As String = CStr(Index)
                Dim i As Integer = Colonne.FindIndex(Function(c) String.Equals(c.Nome, nome, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return i
            End If
            Dim n As Integer = CInt(Index)
            If n < 0 OrElse n >= Colonne.Count Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return n
        End Function

        Friend Function LeggiValore(i As Integer) As Object
            If mBuffer IsNot Nothing Then Return mBuffer(i)
            Corrente()
            Return mRighe(mPos).Valori(i)
        End Function

        Friend Sub ScriviValore(i As Integer, valore As Object)
            Modificabile()
            If mBuffer Is Nothing Then
                Corrente()
                mBuffer = CType(mRighe(mPos).Valori.Clone(), Object())
                mCambiati = New Boolean(Colonne.Count - 1) {}
            End If
            Dim f As Field = TryCast(valore, Field)
            If f IsNot Nothing Then valore = f.Value
            mBuffer(i) = JetSql.Converti(valore, Colonne(i).Tipo)
            mCambiati(i) = True
        End Sub

        ' Writes a pending AddNew or edit, as ADO does on Update, on a move and on Close.
        Private Sub Salva()
            If mBuffer Is Nothing Then Return
            Dim nomi As New List(Of String)
            ' Edits are written at once for every lock type. With adLockBatchOptimistic, ADO keeps
            ' them until UpdateBatch.
            Using cmd As SqliteCommand = mConn.Db.CreateCommand()
                For i As Integer = 0 To Colonne.Count - 1
                    ' Changes to columns that are not plain, uniquely named columns of the table
                    ' are dropped here without an error. ADO raises an error when such a field is
                    ' set.
                    If mCambiati(i) AndAlso Colonne(i).Scrivibile Then
                        nomi.Add("[" & Colonne(i).Nome & "]")
                        cmd.Parameters.Add(New SqliteParameter() With {.Value = JetSql.ValoreDb(mBuffer(i))})
                    End If
                Next
                If mNuova Then
                    If nomi.Count = 0 Then
                        cmd.CommandText = "INSERT INTO [" & mTabella & "] DEFAULT VALUES"
                    Else
                        cmd.CommandText = "INSERT INTO [" & mTabella & "] (" & String.Join(", ", nomi) & ") VALUES (" & String.Join(", ", nomi.Select(Function(x) "?")) & ")"
                    End If
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT last_insert_rowid()"
                    Dim r As New Riga With {.RowId = CLng(cmd.ExecuteScalar()), .Valori = mBuffer}
                    Rileggi(r)
                    mRighe.Add(r)
                    mPos = mRighe.Count - 1
                ElseIf nomi.Count > 0 Then
                    cmd.CommandText = "UPDATE [" & mTabella & "] SET " & String.Join(", ", nomi.Select(Function(x) x & "=?")) & " WHERE rowid=?"
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = mRighe(mPos).RowId})
                    cmd.ExecuteNonQuery()
                    mRighe(mPos).Valori = mBuffer
                End If
            End Using
            mBuffer = Nothing
            mNuova = False
        End Sub

        ' After an insert the row is read back, so autonumbers and defaults show.
        Private Sub Rileggi(r As Riga)
            Using cmd As SqliteCommand = mConn.Db.CreateCommand()
                cmd.CommandText = "SELECT * FROM [" & mTabella & "] WHERE rowid=?"
                cmd.Parameters.Add(New SqliteParameter() With {.Value = r.RowId})
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    If Not rd.Read() Then Return
                    For i As Integer = 0 To rd.FieldCount - 1
                        Dim j As Integer = Colonne.FindIndex(Function(c) c.Scrivibile AndAlso String.Equals(c.Nome, rd.GetName(i), StringComparison.OrdinalIgnoreCase))
                        If j >= 0 Then r.Valori(j) = JetSql.Leggi(rd, i, Colonne(j).Tipo)
                    Next
                End Using
            End Using
        End Sub

        Private Sub Aperto()
            If Not mAperto Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        End Sub

        Private Sub Modificabile()
            If mBlocco = LockTypeEnum.adLockReadOnly OrElse mTabella Is Nothing Then Throw New InvalidOperationException("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
        End Sub

        Private Sub Corrente()
            If mNuova Then Return
            If mPos < 0 OrElse mPos >= mRighe.Count OrElse mRighe(mPos).Cancellata Then Throw New InvalidOperationException(FuoriRiga)
        End Sub
    End Class

End Namespace
