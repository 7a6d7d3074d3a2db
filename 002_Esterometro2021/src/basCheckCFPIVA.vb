Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions

''' <summary>
''' Controlli formali di codice fiscale e partita IVA. Un codice vuoto non si controlla (True):
''' l'obbligo del dato lo verificano i chiamanti.
''' </summary>
Public Module basCheckCFPIVA

    ' Valori dei caratteri in posizione dispari (1a, 3a, ...) per il carattere di controllo del
    ' codice fiscale, nell'ordine 0-9 poi A-Z.
    Private ReadOnly ValoriDispari() As Integer = {1, 0, 5, 7, 9, 13, 15, 17, 19, 21,
        1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}

    ''' <summary>
    ''' Partita IVA del paese IdPaese (vuoto vale IT). Per IT: 11 cifre con la cifra di controllo;
    ''' per gli altri paesi UE il formato del paese; per gli altri paesi da 1 a 28 caratteri
    ''' alfanumerici.
    ''' </summary>
    Public Function CheckPartitaIVA(ByVal PartitaIVA As String, ByVal IdPaese As String) As Boolean
        Dim Codice As String = UCase(Trim(PartitaIVA & ""))
        Dim Paese As String = UCase(Trim(IdPaese & ""))
        If Codice = "" Then Return True
        If Paese = "" Then Paese = "IT"

        Dim Formato As String
        Select Case Paese
            Case "IT" : Return PartitaIVAItaliana(Codice)
            Case "AT" : Formato = "U\d{8}"
            Case "BE" : Formato = "[01]?\d{9}"
            Case "BG" : Formato = "\d{9,10}"
            Case "CY" : Formato = "\d{8}[A-Z]"
            Case "CZ" : Formato = "\d{8,10}"
            Case "DE", "EE", "EL", "GR", "PT" : Formato = "\d{9}"
            Case "DK", "FI", "HU", "LU", "MT", "SI" : Formato = "\d{8}"
            Case "ES" : Formato = "[A-Z0-9]\d{7}[A-Z0-9]"
            Case "FR" : Formato = "[A-Z0-9]{2}\d{9}"
            Case "HR", "LV" : Formato = "\d{11}"
            Case "IE" : Formato = "\d[A-Z0-9+*]\d{5}[A-Z]{1,2}"
            Case "LT" : Formato = "\d{9}|\d{12}"
            Case "NL" : Formato = "\d{9}B\d{2}"
            Case "PL", "SK" : Formato = "\d{10}"
            Case "RO" : Formato = "\d{2,10}"
            Case "SE" : Formato = "\d{12}"
            Case "SM" : Formato = "\d{5}"
            Case "GB", "XI" : Formato = "\d{9}|\d{12}|GD\d{3}|HA\d{3}"
            Case Else : Formato = "[A-Z0-9]{1,28}"
        End Select
        Return Regex.IsMatch(Codice, "^(" & Formato & ")$")
    End Function

    ''' <summary>
    ''' Codice fiscale italiano: 16 caratteri (persona fisica, anche con omocodia) con il carattere
    ''' di controllo, oppure 11 cifre (soggetto diverso da persona fisica, come la partita IVA).
    ''' Le minuscole sono ammesse.
    ''' </summary>
    Public Function CheckCodFiscale(ByVal CodiceFiscale As String) As Boolean
        Dim Codice As String = UCase(Trim(CodiceFiscale & ""))
        If Codice = "" Then Return True
        If Len(Codice) = 11 Then Return PartitaIVAItaliana(Codice)
        If Not Regex.IsMatch(Codice, "^[A-Z]{6}[0-9LMNPQRSTUV]{2}[A-Z][0-9LMNPQRSTUV]{2}[A-Z][0-9LMNPQRSTUV]{3}[A-Z]$") Then Return False

        Dim Somma As Integer = 0
        For i As Integer = 0 To 14
            Dim Indice As Integer = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ".IndexOf(Codice(i))
            If i Mod 2 = 0 Then
                Somma += ValoriDispari(Indice)
            ElseIf Indice < 10 Then
                Somma += Indice
            Else
                Somma += Indice - 10
            End If
        Next
        Return Codice(15) = Chr(Asc("A") + Somma Mod 26)
    End Function

    ''' <summary>
    ''' 11 cifre: le cifre in posizione dispari si sommano, quelle in posizione pari si raddoppiano
    ''' (meno 9 se oltre 9); il totale, cifra di controllo compresa, è multiplo di 10.
    ''' </summary>
    Private Function PartitaIVAItaliana(ByVal Codice As String) As Boolean
        If Not Regex.IsMatch(Codice, "^\d{11}$") Then Return False
        Dim Somma As Integer = 0
        For i As Integer = 0 To 10
            Dim Cifra As Integer = Asc(Codice(i)) - Asc("0")
            If i Mod 2 = 1 Then
                Cifra *= 2
                If Cifra > 9 Then Cifra -= 9
            End If
            Somma += Cifra
        Next
        Return Somma Mod 10 = 0
    End Function

End Module
