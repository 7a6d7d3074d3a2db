' Sets up the model form: fills the declarant-role combo, enables or disables the invoice and
' print commands by the selected tab, and filters the sales and purchases grids. Construction
' fills the combo once, and Load hides two status panels, disables the invoice commands and reads
' the size limit into the shared LimiteMB value. After that, control comes only from events. Tab
' changes call AbilitaBottoniFattura, the filter check boxes call AttivaFiltroColonne, and the
' text boxes call FiltraElenco, each on the grid that belongs to it. Errors in the filter and in
' Load go to GestioneERRORE, whose answer decides whether execution continues.
Imports RegistrazioneEsterometro2021


Imports RegistrazioneEsterometro2021.basModulo
Imports System.Windows.Forms
Imports Janus.Windows.GridEX

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring it WithEvents lets its events be bound to handlers with Handles clauses.
    ''' </summary>
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument

    ''' <summary>
    ''' RiempiCombo must run after InitializeComponent, because the combo control only exists once
    ''' the designer code has created it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

        RiempiCombo()
    End Sub


    ''' <summary>
    ''' Each item pairs the text shown to the user with a two-digit code used as its value. Item "7
    ''' Erede", for example, has the value "07".
    ''' </summary>
    Private Sub RiempiCombo()

        ' Clearing first means a repeated call does not leave duplicate entries.
        Me.cmbDichiarante_Carica.Items.Clear()

        ' The blank item, together with the empty SelectedValue set below, leaves the combo with
        ' no role chosen at start.
        Me.cmbDichiarante_Carica.Items.Add("", "")
        Me.cmbDichiarante_Carica.Items.Add("1 Rappresentante legale, negoziale o di fatto, socio amministratore", "01")
        Me.cmbDichiarante_Carica.Items.Add("2 Rappresentante di minore, inabilitato o interdetto, ovvero curatore eredità giacente, amministratore dell'eredità", "02")
        Me.cmbDichiarante_Carica.Items.Add("3 Curatore fallimentare", "03")
        Me.cmbDichiarante_Carica.Items.Add("4 Commissario liquidatore", "04")
        Me.cmbDichiarante_Carica.Items.Add("5 Commissario giudiziale", "05")
        Me.cmbDichiarante_Carica.Items.Add("6 Rappresentante fiscale di soggetto non residente", "06")
        Me.cmbDichiarante_Carica.Items.Add("7 Erede", "07")
        Me.cmbDichiarante_Carica.Items.Add("8 Liquidatore (liquidazione volontaria)", "08")
        Me.cmbDichiarante_Carica.Items.Add("9 Soggetto tenuto a presentare dichiarazione in caso di operazioni straordinarie", "09")
        Me.cmbDichiarante_Carica.Items.Add("11 Soggetto esercente l'attività tutoria del minore o interdetto in relazione alla funzione istituzionale rivestita", "11")
        Me.cmbDichiarante_Carica.Items.Add("12 Liquidatore (liquidazione volontaria di ditta individuale - periodo ante messa in liquidazione)", "12")
        Me.cmbDichiarante_Carica.Items.Add("13 Amministratore di condominio", "13")
        Me.cmbDichiarante_Carica.Items.Add("14 Soggetto che sottoscrive la dichiarazione per conto di una pubblica amministrazione", "14")
        Me.cmbDichiarante_Carica.Items.Add("15 Commissario liquidatore di una pubblica amministrazione", "15")

        Me.cmbDichiarante_Carica.SelectedValue = ""

    End Sub

    ''' <summary>
    ''' Abilita False disables all six commands. With Abilita True, the three print commands are
    ''' always enabled. When Rettifica or SolaLettura is set, only editing stays on and insert and
    ''' delete are off. Otherwise all three invoice commands are on.
    ''' </summary>
    Private Sub AbilitaBottoniFattura(ByVal Abilita As Boolean)

        If Abilita = True Then
            ' Rettifica is tested before SolaLettura, but both branches set the same states, so
            ' either flag alone gives the restricted set.
            If Rettifica = True Then
                uiCommandManagerStandard.Commands("cmdInserisciFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
                uiCommandManagerStandard.Commands("cmdModificaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("cmdEliminaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
                uiCommandManagerStandard.Commands("cmdStampaElenco").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("cmdStampaElencoConDettaglio").Enabled = Janus.Windows.UI.InheritableBoolean.True
                uiCommandManagerStandard.Commands("mStampa").Enabled = Janus.Windows.UI.InheritableBoolean.True
            Else
                If SolaLettura Then
                    uiCommandManagerStandard.Commands("cmdInserisciFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
                    uiCommandManagerStandard.Commands("cmdModificaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("cmdEliminaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
                    uiCommandManagerStandard.Commands("cmdStampaElenco").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("cmdStampaElencoConDettaglio").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("mStampa").Enabled = Janus.Windows.UI.InheritableBoolean.True
                Else
                    uiCommandManagerStandard.Commands("cmdInserisciFattura").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("cmdModificaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("cmdEliminaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("cmdStampaElenco").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("cmdStampaElencoConDettaglio").Enabled = Janus.Windows.UI.InheritableBoolean.True
                    uiCommandManagerStandard.Commands("mStampa").Enabled = Janus.Windows.UI.InheritableBoolean.True
                End If

            End If
        Else
            uiCommandManagerStandard.Commands("cmdInserisciFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdModificaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdEliminaFattura").Enabled = Janus.Windows.UI.InheritableBoolean.False


            uiCommandManagerStandard.Commands("cmdStampaElenco").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("cmdStampaElencoConDettaglio").Enabled = Janus.Windows.UI.InheritableBoolean.False
            uiCommandManagerStandard.Commands("mStampa").Enabled = Janus.Windows.UI.InheritableBoolean.False
        End If

    End Sub


    Private Sub tabModello_SelectedTabChanged(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles tabModello.SelectedTabChanged

        ' The first tab page turns off every invoice and print command. Any other page turns them
        ' back on, within the limits set by the Rettifica and SolaLettura flags.
        If tabModello.SelectedIndex = 0 Then
            AbilitaBottoniFattura(False)
        Else
            AbilitaBottoniFattura(True)
        End If

    End Sub

    ''' <summary>
    ''' Sales and purchases each have their own check box and text box. Each handler passes only its
    ''' own grid, so filtering one list never touches the other.
    ''' </summary>
    Private Sub chkAttivaFiltroVendite_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAttivaFiltroVendite.CheckedChanged
        AttivaFiltroColonne(rptcListaVendite, chkAttivaFiltroVendite.Checked)
    End Sub

    Private Sub chkAttivaFiltroAcquisti_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAttivaFiltroAcquisti.CheckedChanged
        AttivaFiltroColonne(rptcListaAcquisti, chkAttivaFiltroAcquisti.Checked)
    End Sub

    Private Sub txtFiltroVendite_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltroVendite.TextChanged
        FiltraElenco(rptcListaVendite, txtFiltroVendite.Text)
    End Sub

    Private Sub txtFiltroAcquisti_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltroAcquisti.TextChanged
        FiltraElenco(rptcListaAcquisti, txtFiltroAcquisti.Text)
    End Sub

    ''' <summary>
    ''' Shows or hides the grid's row of column filters.
    ''' </summary>
    Private Sub AttivaFiltroColonne(ByVal Griglia As GridEX, ByVal Attiva As Boolean)
        ' Automatic mode shows the filter row. The drop-down button lets the user choose the
        ' comparison operator for each column.
        If Attiva = True Then
            Griglia.FilterMode = FilterMode.Automatic
            Griglia.FilterRowButtonStyle = FilterRowButtonStyle.ConditionOperatorDropDown
        Else
            Griglia.FilterMode = FilterMode.None
            Griglia.FilterRowButtonStyle = FilterRowButtonStyle.NoButton
        End If
    End Sub

    ''' <summary>
    ''' Keeps in the list the rows where any column contains the text (all rows when it is empty).
    ''' </summary>
    Private Sub FiltraElenco(ByVal Griglia As GridEX, ByVal Testo As String)
        On Error GoTo ErroreFiltro

        Dim objGroupLevelFilter As New GridEXFilterCondition
        Dim j As Short
        ' The first condition is added without an operator, and each later one is joined with Or.
        ' With columns A, B and C and text "ab", the result is A contains "ab" Or B contains "ab"
        ' Or C contains "ab".
        For j = 0 To Griglia.RootTable.Columns.Count - 1
            If j = 0 Then
                objGroupLevelFilter.AddCondition(New GridEXFilterCondition(Griglia.RootTable.Columns(j), ConditionOperator.Contains, Testo))
            Else
                objGroupLevelFilter.AddCondition(LogicalOperator.Or, New GridEXFilterCondition(Griglia.RootTable.Columns(j), ConditionOperator.Contains, Testo))
            End If
        Next j
        ' Assigning a new condition replaces the previous filter rather than adding to it.
        Griglia.RootTable.FilterCondition = objGroupLevelFilter
        ' Leaving here stops a successful run from falling into the error handler below.
        Exit Sub
ErroreFiltro:
        ' Any answer other than "N" resumes at the statement after the one that failed. An "N"
        ' leaves the sub, so the filter may not be applied.
        If GestioneERRORE(Err.Number, Err.Description, Me.Text & " - FiltraElenco", False) <> "N" Then
            Resume Next
        End If
    End Sub

    Private Sub frmModello_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo Errore

        tabModello.TabIndex = 0

        ' The error-presence label and the progress bar start hidden.
        stbModello.Panels("lblPresenzaDiErrori").Visible = False
        stbModello.Panels("pgbTempo").Visible = False

        ' Commands start disabled, which matches the rule the tab handler applies to the first
        ' page.
        AbilitaBottoniFattura(False)

        Call AccendiLBLAnomalie()

        ' 7000 is kept when the constants table has no SPEZZAMENTO row, when its DESCRIZIONE is
        ' null, or when that value is not numeric.
        LimiteMB = 7000

        Dim RsAppoggio As New ADODB.Recordset
        ' Only the first row that matches is read.
        RsAppoggio.Open("SELECT * FROM _COSTANTI WHERE CODICE='SPEZZAMENTO'", Base, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If RsAppoggio.EOF = False Then
            If IsDBNull(RsAppoggio.Fields("DESCRIZIONE").Value) = True Then
            Else
                If IsNumeric(RsAppoggio.Fields("DESCRIZIONE").Value) = True Then
                    ' A stored value of "5000", for example, sets the limit to 5000.
                    LimiteMB = CInt(RsAppoggio.Fields("DESCRIZIONE").Value)
                End If
            End If

        End If
        ' The recordset is only needed for this one read, so it is closed right away.
        RsAppoggio.Close()

        Exit Sub

Errore:
        ' Any answer other than "N" resumes after the failing statement and finishes loading. An
        ' "N" reaches End, which stops the whole application.
        If basGestioneErrore.GestioneERRORE(Err.Number, Err.Description, Me.Text & " frmModello_Load", False) <> "N" Then
            Resume Next
        End If
        End

    End Sub

End Class
