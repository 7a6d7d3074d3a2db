' Stands in for ADO (ADODB COM) over SQLite: the Connection; the Data Source of the Jet string is the SQLite file.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Connection
        Public Property ConnectionString As String = ""
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        Public Property CommandTimeout As Integer = 30

        Friend Db As SqliteConnection

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        ''' <summary>
        ''' Unlike ADO, only the Data Source entry of the string is read. UserID, Password and
        ''' Options are ignored, and the file must already exist.
        ''' </summary>
        Public Sub Open(Optional ConnectionString As String = "", Optional UserID As String = "", Optional Password As String = "", Optional Options As Integer = -1)
            If Db IsNot Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Dim origine As String = Nothing
            For Each parte As String In Me.ConnectionString.Split(";"c)
                Dim i As Integer = parte.IndexOf("="c)
                If i > 0 AndAlso String.Equals(parte.Substring(0, i).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    origine = parte.Substring(i + 1).Trim().Trim(""""c)
                End If
            Next
            If String.IsNullOrEmpty(origine) Then Throw New ArgumentException("Data Source missing in the connection string.")
            Dim file As String = PercorsoLocale(origine)
            If Not System.IO.File.Exists(file) Then Throw New FileNotFoundException("Could not find file '" & origine & "'.", origine)
            JetSql.Registra()
            ' CommandTimeout, raised to at least 30, only becomes SQLite's default timeout here.
            ' Each value is in seconds.
            Dim cn As New SqliteConnection("Data Source=" & file & ";FailIfMissing=True;Default Timeout=" & Math.Max(CommandTimeout, 30))
            cn.Open()
            Db = cn
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            Db.Close()
            Db.Dispose()
            Db = Nothing
        End Sub

        ''' <summary>
        ''' This Execute returns nothing, while ADO's Connection.Execute returns a Recordset.
        ''' </summary>
        Public Sub Execute(CommandText As String)
            Using cmd As SqliteCommand = CreaComando(CommandText, Nothing)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ' The transaction is SQLite's own, on this connection: the recordsets write through it.
        Public Sub BeginTrans()
            Execute("BEGIN")
        End Sub

        Public Sub CommitTrans()
            Execute("COMMIT")
        End Sub

        Public Sub RollbackTrans()
            Execute("ROLLBACK")
        End Sub

        Friend Function CreaComando(Sql As String, Parametri As Parameters) As SqliteCommand
            If Db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            Dim cmd As SqliteCommand = Db.CreateCommand()
            cmd.CommandText = JetSql.Traduci(Sql)
            If Parametri IsNot Nothing Then
                For Each p As Parameter In Parametri.Lista
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = JetSql.ValoreDb(p.Value)})
                Next
            End If
            Return cmd
        End Function

        ' Windows path as the code builds it (backslashes, any case) to the file on this machine.
        Private Shared Function PercorsoLocale(percorso As String) As String
            If Path.DirectorySeparatorChar = "\"c Then Return percorso
            Dim p As String = percorso.Replace("\"c, "/"c)
            If System.IO.File.Exists(p) Then Return p
            Dim parti As String() = p.Split("/"c)
            Dim attuale As String = If(p.StartsWith("/"), "/", ".")
            For Each parte As String In parti
                If parte = "" Then Continue For
                Dim prossimo As String = Path.Combine(attuale, parte)
                If Not System.IO.File.Exists(prossimo) AndAlso Not Directory.Exists(prossimo) AndAlso Directory.Exists(attuale) Then
                    For Each voce As String In Directory.GetFileSystemEntries(attuale)
                        If String.Equals(Path.GetFileName(voce), parte, StringComparison.OrdinalIgnoreCase) Then prossimo = voce : Exit For
                    Next
                End If
                attuale = prossimo
            Next
            Return attuale
        End Function
    End Class

End Namespace
