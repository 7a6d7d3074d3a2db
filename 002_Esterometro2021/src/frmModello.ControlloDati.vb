' Validates the declaration form and returns True only when no blocking problem is found, or when
' the user chooses to go on past each warning. Checks run in a fixed order, and the function stops
' at the first one that fails: it shows a message, switches to the relevant tab and focuses the
' field. Missing identifiers, no documents and conflicting name fields always return False.
' Invalid tax codes and flagged anomalies ask Yes/No instead and set the shared ErroriFRONTESPIZIO
' flag, so the front page can be accepted while still marked as having errors.
Imports Janus.Windows.GridEX
Imports Esterometro2021.basGestioneErrore
Imports Esterometro2021.basCheckCFPIVA
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

#Region " Funzioni & Sub "

    Private Function ControllaDati(Optional DaImportAbaco As Boolean = False) As Boolean
        ' Any runtime error jumps to ErrHandler at the end, which decides whether execution
        ' resumes.
        On Error GoTo ErrHandler

        Dim AT As Boolean = False
        Dim Vt As Boolean = False
        Dim rwV As DataRow
        Dim rwA As DataRow

        ' Reset on each call so the flag reflects only this run; it is set True whenever a code
        ' check fails, even if the user then continues.
        ErroriFRONTESPIZIO = False
        ' Assumed valid until a check fails; every failing branch sets False and exits at once.
        ControllaDati = True

        'controllo cf dichiarante
        If Len(txtDichiarante_CodiceFiscale.Text) = 0 And
           Len(txtCodiceFiscale.Text) = 0 Then

            ' Blocks only when both the declarant code and the main fiscal code are empty; either
            ' one alone is enough to pass.
            MsgBox("Indicare il codice fiscale dichiarante.", MsgBoxStyle.Information, "Controllo:")
            tabModello.TabPages("UiTabPageDati").Selected = True  'UiTabPageDati
            txtDichiarante_CodiceFiscale.Focus()
            ControllaDati = False
            Exit Function

        End If






        '1° controllo:ALMENO un documento va inserito
        'al dsVT va sommato il dsAT
        Dim n As Integer
        ' Looks for any sales header not marked Deleted, because rows marked Deleted can still be
        ' counted in Rows.Count.
        For n = 0 To dsVT.Tables("VENDITE_TESTATA").Rows.Count - 1
            rwV = dsVT.Tables("VENDITE_TESTATA").Rows(n)
            If rwV.RowState <> DataRowState.Deleted Then
                Vt = True
                Exit For
            End If
        Next




        ' Same scan on purchase headers; an empty table leaves AT False.
        For n = 0 To dsAT.Tables("ACQUISTI_TESTATA").Rows.Count - 1
            rwA = dsAT.Tables("ACQUISTI_TESTATA").Rows(n)
            If rwA.RowState <> DataRowState.Deleted Then
                AT = True
                Exit For
            End If
        Next


        ' Fails only when neither table has a live row; for example, one live sales header and
        ' zero purchases passes.
        If AT = False Then
            If Vt = False Then
                MsgBox("Inserire almeno un documento", MsgBoxStyle.Information, "Controllo:")
                ControllaDati = False
                Exit Function
            End If
        End If




        'se metto la ragione sociale
        If Len(txtDenominazione.Text) > 0 Then
            'nome e cognome non vanno valorizzati
            If Len(txtNome.Text) > 0 Then
                ' Company name and first/last name are mutually exclusive; a filled name field
                ' alongside Denominazione stops here, with focus sent to Denominazione.
                MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                UiTab1.SelectedTab = UiTab1.TabPages(0)
                txtDenominazione.Focus()
                ControllaDati = False
                Exit Function
            End If
            If Len(txtCognome.Text) > 0 Then
                MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                UiTab1.SelectedTab = UiTab1.TabPages(0)
                txtDenominazione.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If
        'quando scrivo nome controlla che non ci sia ragione sociale
        If Len(txtNome.Text) > 0 Then
            If Len(txtDenominazione.Text) > 0 Then
                MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                UiTab1.SelectedTab = UiTab1.TabPages(0)
                txtDenominazione.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If
        'Cognome
        'quando scrivo cognome controlla che non ci sia ragione sociale
        If Len(txtCognome.Text) > 0 Then
            If Len(txtDenominazione.Text) > 0 Then
                MsgBox("Denominazione /Nome Cognome sono alternativi", MsgBoxStyle.Exclamation, "Controllo")
                UiTab1.SelectedTab = UiTab1.TabPages(0)
                txtDenominazione.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If


        Dim CG As Boolean
        CG = False

        'frontespizio
        CG = False
        ' CG becomes True if either the fiscal code or the VAT number is filled; both empty stops
        ' validation.
        If Len(txtCodiceFiscale.Text) > 0 Then CG = True
        If Len(txtIdFiscaleIVA_IdCodice.Text) > 0 Then CG = True

        If CG = False Then
            MsgBox("Nel frontespizio non è stato indicato il codice fiscale e la partita iva, alemno uno dei due deve essere varolizzato.", MsgBoxStyle.Information, "Controllo:")
            UiTab1.SelectedTab = UiTab1.TabPages(0)
            txtIdFiscaleIVA_IdPaese.Focus()
            ControllaDati = False
            Exit Function
        End If


        ' Runs on txtCodiceFiscale even when only the VAT number was given; a failure is a soft
        ' error that sets ErroriFRONTESPIZIO and lets the user continue.
        If CheckCodFiscale(txtCodiceFiscale.Text) = False Then
            ErroriFRONTESPIZIO = True
            ' vbDefaultButton2 makes No the default button, so pressing Enter rejects and returns
            ' to the field.
            If MsgBox("Codice fiscale errato, vuoi continuare?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                UiTab1.SelectedTab = UiTab1.TabPages(0)
                txtCodiceFiscale.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If
        ' The declarant code is validated only when present.
        If Len(txtDichiarante_CodiceFiscale.Text) > 0 Then
            If CheckCodFiscale(txtDichiarante_CodiceFiscale.Text) = False Then
                ErroriFRONTESPIZIO = True
                If MsgBox("Codice fiscale dichiarante errato, vuoi continuare?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                    UiTab1.SelectedTab = UiTab1.TabPages(0)
                    txtDichiarante_CodiceFiscale.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
        End If

        ' The VAT number is checked together with its country code field.
        If CheckPartitaIVA(txtIdFiscaleIVA_IdCodice.Text, txtIdFiscaleIVA_IdPaese.Text) = False Then
            ErroriFRONTESPIZIO = True
            If MsgBox("Partita IVA errata, vuoi continuare?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                UiTab1.SelectedTab = UiTab1.TabPages(0)
                txtIdFiscaleIVA_IdPaese.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        ' The fiscal representative is optional; its VAT number is validated only when entered,
        ' and a rejection opens the third tab (index 2).
        If Len(txtRappresentanteFiscale_IdCodice.Text) > 0 Then
            If CheckPartitaIVA(txtRappresentanteFiscale_IdCodice.Text, txtRappresentanteFiscale_IdPaese.Text) = False Then
                ErroriFRONTESPIZIO = True
                If MsgBox("Partita IVA rappresentante fiscale errata, vuoi continuare?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                    UiTab1.SelectedTab = UiTab1.TabPages(2)
                    txtRappresentanteFiscale_IdCodice.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
        End If

        ' A visible lblPresenzaDiErrori status panel signals anomalies flagged elsewhere on the
        ' form (data in red), which the user may accept.
        If stbModello.Panels("lblPresenzaDiErrori").Visible = True Then
            If MsgBox("Presenza di anomalie (dati in rosso), vuoi continuare?", vbInformation + vbYesNo + vbDefaultButton2, "Controllo:") = vbNo Then
                tabModello.TabPages("UiTabPageDati").Selected = True
                ControllaDati = False
                Exit Function
            End If
        End If

        ' Leaves before the handler so the normal path returns with ControllaDati still True.
        Exit Function
ErrHandler:
        ' Any answer from GestioneERRORE other than "N" resumes at the statement after the failing
        ' one; "N" falls through to End, which terminates the whole application.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " ControllaDati", False) <> "N" Then Resume Next
        End
    End Function

#End Region

End Class
