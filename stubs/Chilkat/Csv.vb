' Stands in for Chilkat.Csv (ChilkatDotNet48): loads a delimited text file and reads its cells (plain parsing).
Imports System.IO

Namespace Chilkat

    Public Class Csv
        Public Property HasColumnNames As Boolean
        Public Property Delimiter As String = ","
        Public ReadOnly Property LastErrorText As String = ""

        Private Righe As New List(Of String())

        Public Function LoadFile(ByVal path As String) As Boolean
            Righe.Clear()
            Try
                Dim Linee As New List(Of String)(File.ReadAllLines(path))
                Linee.RemoveAll(Function(l) l.Trim() = "")
                If HasColumnNames AndAlso Linee.Count > 0 Then Linee.RemoveAt(0)
                For Each Linea In Linee
                    ' Quotes are not parsed. A quoted cell that holds the delimiter splits into
                    ' several cells, and its quote marks stay in the text.
                    Righe.Add(Linea.Split(New String() {Delimiter}, StringSplitOptions.None))
                Next
                _LastErrorText = ""
                Return True
            Catch ex As Exception
                _LastErrorText = "LoadFile: " & path & ": " & ex.Message
                Return False
            End Try
        End Function

        Public ReadOnly Property NumRows As Integer
            Get
                Return Righe.Count
            End Get
        End Property

        ' An absent cell reads as an empty string.
        Public Function GetCell(ByVal row As Integer, ByVal col As Integer) As String
            If row < 0 OrElse row >= Righe.Count OrElse col < 0 OrElse col >= Righe(row).Length Then Return ""
            Return Righe(row)(col)
        End Function
    End Class

End Namespace
