' Stands in for ADO (ADODB COM) over SQLite: Jet SQL turned into SQLite SQL, Jet value types kept.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module JetSql

        Friend Enum TipoCampo
            Altro
            Testo
            Intero
            Doppio
            Valuta
            Data
            SiNo
        End Enum

        Private Const Opz As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Private mRegistrato As Boolean

        ' Jet's + joins text (Null if either side is Null) and adds numbers.
        <SqliteFunction(Name:="JETPLUS", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Friend Class JetPlus
            Inherits SqliteFunction
            Public Overrides Function Invoke(args() As Object) As Object
                If IsDBNull(args(0)) OrElse IsDBNull(args(1)) OrElse args(0) Is Nothing OrElse args(1) Is Nothing Then Return DBNull.Value
                If TypeOf args(0) Is String OrElse TypeOf args(1) Is String Then Return CStr(args(0)) & CStr(args(1))
                If TypeOf args(0) Is Long AndAlso TypeOf args(1) Is Long Then Return CLng(args(0)) + CLng(args(1))
                Return CDbl(args(0)) + CDbl(args(1))
            End Function
        End Class

        Friend Sub Registra()
            If mRegistrato Then Return
            SqliteFunction.RegisterFunction(GetType(JetPlus))
            mRegistrato = True
        End Sub

        Friend Function Traduci(sql As String) As String
            ' Literals ('text', "text", #m/d/yyyy#) are set aside, so the rules below see only SQL words.
            Dim letterali As New List(Of String)
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c OrElse c = """"c Then
                    Dim testo As New StringBuilder
                    Dim j As Integer = i + 1
                    While j < sql.Length
                        If sql(j) = c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = c Then testo.Append(c) : j += 2 : Continue While
                            Exit While
                        End If
                        testo.Append(sql(j))
                        j += 1
                    End While
                    sb.Append(Segnaposto(letterali, "'" & testo.ToString().Replace("'", "''") & "'"))
                    i = j + 1
                ElseIf c = "#"c AndAlso sql.IndexOf("#"c, i + 1) > i Then
                    Dim j As Integer = sql.IndexOf("#"c, i + 1)
                    Dim d As Date
                    If Date.TryParse(sql.Substring(i + 1, j - i - 1), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                        sb.Append(Segnaposto(letterali, "'" & d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"))
                        i = j + 1
                    Else
                        sb.Append(c)
                        i += 1
                    End If
                Else
                    sb.Append(c)
                    i += 1
                End If
            End While
            Dim s As String = sb.ToString().Trim().TrimEnd(";"c).TrimEnd()

            ' UPDATE (SELECT TOP n ... FROM t WHERE w) AS a SET a.c=v
            Dim m As Match = Regex.Match(s, "^UPDATE\s*\(\s*SELECT\s+TOP\s+(\d+)\s+.+?\s+FROM\s+(\[?\w+\]?)(.*?)\)\s*AS\s+(\w+)\s+SET\s+(.*)$", Opz)
            If m.Success Then
                Dim imposta As String = Regex.Replace(m.Groups(5).Value, "\b" & m.Groups(4).Value & "\.", "", RegexOptions.IgnoreCase)
                s = "UPDATE " & m.Groups(2).Value & " SET " & imposta & " WHERE rowid IN (SELECT rowid FROM " & m.Groups(2).Value & m.Groups(3).Value & " LIMIT " & m.Groups(1).Value & ")"
            End If
            ' DELETE * FROM, DELETE t.* FROM
            s = Regex.Replace(s, "^DELETE\s+(\[?\w+\]?\.)?\*\s*FROM\b", "DELETE FROM", Opz)
            ' SELECT TOP n ... -> SELECT ... LIMIT n
            m = Regex.Match(s, "^SELECT\s+TOP\s+(\d+)\s+", Opz)
            ' LIMIT n returns exactly n rows. Jet's TOP n also returns every row that ties with
            ' the last one on the ORDER BY values.
            If m.Success Then s = "SELECT " & s.Substring(m.Length) & " LIMIT " & m.Groups(1).Value
            s = Regex.Replace(s, "\bLEN\s*\(", "LENGTH(", RegexOptions.IgnoreCase)
            ' column + column
            s = Regex.Replace(s, "(?<![\w.])([A-Za-z_]\w*(?:\.[A-Za-z_]\w*)?)\s*\+\s*([A-Za-z_]\w*(?:\.[A-Za-z_]\w*)?)(?![\w.(])", "JETPLUS($1, $2)")
            ' CREATE TABLE: text compared without case as in Jet
            If Regex.IsMatch(s, "^CREATE\s+TABLE\b", Opz) Then s = Regex.Replace(s, "\bTEXT\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
            Return Regex.Replace(s, ChrW(1) & "(\d+)" & ChrW(2), Function(x) letterali(CInt(x.Groups(1).Value)))
        End Function

        Private Function Segnaposto(letterali As List(Of String), testo As String) As String
            letterali.Add(testo)
            Return ChrW(1) & (letterali.Count - 1).ToString() & ChrW(2)
        End Function

        Friend Function TipoDa(dichiarato As String) As TipoCampo
            Dim t As String = Regex.Replace(If(dichiarato, ""), "\s*\(.*$", "").Trim().ToUpperInvariant()
            Select Case t
                Case "" : Return TipoCampo.Altro
                Case "INTEGER" : Return TipoCampo.Intero
                Case "DOUBLE" : Return TipoCampo.Doppio
                Case "CURRENCY" : Return TipoCampo.Valuta
                Case "DATETIME" : Return TipoCampo.Data
                Case "YESNO" : Return TipoCampo.SiNo
                ' Other Jet type names, such as LONG, SHORT, BYTE, SINGLE or BIT, fall here as
                ' text. Converti then turns values set into them into strings, where ADO keeps the
                ' field's numeric or Boolean type.
                Case Else : Return TipoCampo.Testo
            End Select
        End Function

        Friend Function DimensioneDa(dichiarato As String) As Integer
            Dim m As Match = Regex.Match(If(dichiarato, ""), "\(\s*(\d+)")
            If m.Success Then Return CInt(m.Groups(1).Value)
            Select Case TipoDa(dichiarato)
                Case TipoCampo.Testo : Return 255
                Case TipoCampo.SiNo : Return 1
                Case TipoCampo.Doppio, TipoCampo.Valuta, TipoCampo.Data : Return 8
                Case Else : Return 4
            End Select
        End Function

        ' A stored value as Jet would return it.
        Friend Function Leggi(rd As SqliteDataReader, i As Integer, tipo As TipoCampo) As Object
            If rd.IsDBNull(i) Then Return DBNull.Value
            Dim v As Object
            Try
                v = rd.GetValue(i)
            Catch ex As FormatException
                v = rd.GetString(i)
            End Try
            If TypeOf v Is Long AndAlso (tipo = TipoCampo.Intero OrElse tipo = TipoCampo.Altro) AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
            If tipo = TipoCampo.Data AndAlso TypeOf v Is String Then
                Dim d As Date
                If CStr(v) = "" Then Return DBNull.Value
                If Date.TryParse(CStr(v), d) Then Return d
            End If
            Return v
        End Function

        ' A value set into a field, turned into the field's type as ADO does.
        Friend Function Converti(v As Object, tipo As TipoCampo) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Select Case tipo
                Case TipoCampo.Testo : Return CStr(v)
                Case TipoCampo.Intero : Return CInt(v)
                Case TipoCampo.Doppio : Return CDbl(v)
                Case TipoCampo.Valuta : Return CDec(v)
                Case TipoCampo.Data : Return CDate(v)
                Case TipoCampo.SiNo : Return CBool(v)
                Case Else : Return v
            End Select
        End Function

        ' A value as SQLite stores it: dates as 'yyyy-MM-dd HH:mm:ss', Yes/No as -1/0.
        Friend Function ValoreDb(v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), -1L, 0L)
            If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CDbl(v)
            If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
            Return v
        End Function

    End Module

End Namespace
