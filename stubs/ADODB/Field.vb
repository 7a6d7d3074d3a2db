' Stands in for ADO (ADODB COM) over SQLite: Field and Fields of a Recordset.
Namespace ADODB

    Public Class Fields
        Implements IEnumerable
        Private ReadOnly mRs As Recordset

        Friend Sub New(rs As Recordset)
            mRs = rs
        End Sub

        ' By name (any case) or by ordinal.
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Return New Field(mRs, mRs.IndiceColonna(Index))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mRs.Colonne.Count
            End Get
        End Property

        Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim lista As New List(Of Field)
            For i As Integer = 0 To mRs.Colonne.Count - 1
                lista.Add(New Field(mRs, i))
            Next
            Return lista.GetEnumerator()
        End Function
    End Class

    ' Converts to its value (CStr(rs!X) and the like), as the COM default member did.
    Public Class Field
        Implements IConvertible
        Private ReadOnly mRs As Recordset
        Private ReadOnly mIndice As Integer

        Friend Sub New(rs As Recordset, indice As Integer)
            mRs = rs
            mIndice = indice
        End Sub

        Public Property Value As Object
            Get
                Return mRs.LeggiValore(mIndice)
            End Get
            Set(value As Object)
                mRs.ScriviValore(mIndice, value)
            End Set
        End Property

        Public ReadOnly Property Name As String
            Get
                Return mRs.Colonne(mIndice).Nome
            End Get
        End Property

        Public ReadOnly Property DefinedSize As Integer
            Get
                Return mRs.Colonne(mIndice).Dimensione
            End Get
        End Property

        ''' <summary>
        ''' A value that is not IConvertible, such as a byte array, converts here as DBNull. Text
        ''' conversion then gives "", and the other conversions throw InvalidCastException, where
        ''' ADO's late-bound Value would convert the real value.
        ''' </summary>
        Private Function V() As IConvertible
            Dim x As Object = Value
            Return If(TryCast(x, IConvertible), DBNull.Value)
        End Function

        Private Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return V().GetTypeCode()
        End Function
        Private Function ToBoolean(p As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return V().ToBoolean(p)
        End Function
        Private Function ToChar(p As IFormatProvider) As Char Implements IConvertible.ToChar
            Return V().ToChar(p)
        End Function
        Private Function ToSByte(p As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return V().ToSByte(p)
        End Function
        Private Function ToByte(p As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return V().ToByte(p)
        End Function
        Private Function ToInt16(p As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return V().ToInt16(p)
        End Function
        Private Function ToUInt16(p As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return V().ToUInt16(p)
        End Function
        Private Function ToInt32(p As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return V().ToInt32(p)
        End Function
        Private Function ToUInt32(p As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return V().ToUInt32(p)
        End Function
        Private Function ToInt64(p As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return V().ToInt64(p)
        End Function
        Private Function ToUInt64(p As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return V().ToUInt64(p)
        End Function
        Private Function ToSingle(p As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return V().ToSingle(p)
        End Function
        Private Function ToDouble(p As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return V().ToDouble(p)
        End Function
        Private Function ToDecimal(p As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return V().ToDecimal(p)
        End Function
        Private Function ToDateTime(p As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return V().ToDateTime(p)
        End Function
        Private Function ToStringIC(p As IFormatProvider) As String Implements IConvertible.ToString
            Return V().ToString(p)
        End Function
        Private Function ToType(t As Type, p As IFormatProvider) As Object Implements IConvertible.ToType
            Return V().ToType(t, p)
        End Function
    End Class

End Namespace
