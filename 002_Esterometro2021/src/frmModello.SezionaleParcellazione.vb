Imports System
Imports Janus.Windows.GridEX
Imports System.Xml
Imports Chilkat

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Verifico la corrispondenza tra sezionale xml e sezionale parcellazione.
    ''' Una volta trovata la sigla del sezionale su parcellazione posso cercare la corrispondenza.
    ''' </summary>
    ''' <param name="Sez">sezionale su parcellazione</param>
    ''' <returns>lettera sezionale con barra iniziale</returns>
    ''' <remarks></remarks>
    Function TrovaSezionaleParcellazione(ByVal Sez As String) As String
        Dim Sigla As String = ""
        ' Reset first so a missing row or a failed lookup never leaves the flag set from an
        ' earlier call.
        SezionaleFE = False
        Dim RsSigla As ADODB.Recordset = Nothing
        Try
            RsSigla = New ADODB.Recordset
            ' CLng throws on an empty or non-numeric code, and the handler below then returns an
            ' empty label.
            RsSigla.Open("SELECT Sigla, TIPO FROM SEZIONALI WHERE CodiceAz=" & CodiceAz & " AND CodiceSezionale=" & CLng(Sez) & "", BaseParcellazione, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If RsSigla.EOF = False Then
                If IsDBNull(RsSigla.Fields("Sigla").Value) = False Then
                    If Len(RsSigla.Fields("Sigla").Value) > 0 Then
                        ' A Sigla of "A" yields "/A"; an empty Sigla leaves the label empty.
                        Sigla = "/" & RsSigla.Fields("Sigla").Value
                    End If
                End If

                If RsSigla.Fields("TIPO").Value = "Fatture elettroniche" Then
                    SezionaleFE = True
                End If
            End If
            RsSigla.Close()
            RsSigla = Nothing
        Catch ex As Exception
            GestioneERRORE(0, ex.Message, "TrovaSezionaleParcellazione", False)
        Finally
            If RsSigla IsNot Nothing AndAlso RsSigla.State = ADODB.ObjectStateEnum.adStateOpen Then
                RsSigla.Close()
            End If
        End Try
        Return Sigla
    End Function

End Class
