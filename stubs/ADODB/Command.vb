' Stands in for ADO (ADODB COM) over SQLite: Command with its ? parameters.
Namespace ADODB

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CType(-1, CommandTypeEnum)
        Public ReadOnly Property Parameters As New Parameters

        ''' <summary>
        ''' Unlike ADO, only Value is kept. The name, type, direction and size arguments are
        ''' ignored.
        ''' </summary>
        Public Function CreateParameter(Optional Name As String = "", Optional Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional Size As Integer = 0, Optional Value As Object = Nothing) As Parameter
            Return New Parameter With {.Value = Value}
        End Function

        Public Sub Execute()
            Using cmd = ActiveConnection.CreaComando(CommandText, Parameters)
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

    Public Class Parameter
        Friend Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly Lista As New List(Of Parameter)

        Public Sub Append(Obj As Parameter)
            Lista.Add(Obj)
        End Sub
    End Class

End Namespace
