Imports System.Data.OleDb
Imports System.IO
Imports RegistrazioneEsterometro2021.clsTabelle


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImportDaAbaco1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportDaAbacoVendite1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportDaAbacoAcqusiti1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportDaAbacoVendite As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportDaAbacoAcqusiti As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Elimina2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Elimina1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Elimina As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdElimina1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmbEliminaElencoV1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEliminaElencoA1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEliminaElencoV As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEliminaElencoA As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ImportaFatturazione As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportFatturazioneVendite1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportFatturazioneAcquisti1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ImportaParcellazione As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportParcellazioneVendite1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportParcellazioneAcquisti1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportFatturazioneVendite As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportFatturazioneAcquisti As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportParcellazioneVendite As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportParcellazioneAcquisti As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ImportaFatturazione1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ImportaParcellazione1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdStampaElencoConDettaglio As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents mStampa1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents mStampa As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdStampaElenco1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdStampaElencoConDettaglio1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents lblElenco As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents mTabelle1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents mTabelle As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdStatiEsteri1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdStatiEsteri As Janus.Windows.UI.CommandBars.UICommand

    ''' <summary>
    ''' Dim in a class body declares a Private field. This flag starts False, so a new form behaves
    ''' as if it were off until some code sets it.
    ''' </summary>
    Dim SolaLettura As Boolean
    ''' <summary>
    ''' This flag is Private and starts False, the same as the one above. Code that tests it must
    ''' not assume any other starting value.
    ''' </summary>
    Dim Rettifica As Boolean

    ''' <summary>
    ''' These three flags are Private and start False for every new instance of the form. They keep
    ''' whatever value was last set for the lifetime of that instance.
    ''' </summary>
    Dim ErroriFRONTESPIZIO As Boolean
    Dim ControllaUscita As Boolean
    Dim InviaFile As Boolean
    ''' <summary>
    ''' This is a Long and starts at 0 until it is assigned. Code reading it before assignment gets
    ''' 0, not an error.
    ''' </summary>
    Dim IDCOMUNICAZIONE As Long
    ''' <summary>
    ''' An uninitialised String field holds Nothing. Calling a member on it, such as Length or Trim,
    ''' throws until a value has been assigned.
    ''' </summary>
    Dim Elenco As String
    ''' <summary>
    ''' The adapters and datasets are Public, so code outside the form can read or replace them.
    ''' The adapters are Nothing until assigned (the datasets start empty and are filled by
    ''' RiempiDaRecordset).
    ''' They are declared as adapter and dataset pairs with matching suffixes; keep each adapter
    ''' with the dataset of the same suffix when filling or updating.
    ''' </summary>
    Public daVT As OleDb.OleDbDataAdapter
    Public dsVT As New DataSet
    Public daVC As OleDb.OleDbDataAdapter
    Public dsVC As New DataSet

    ''' <summary>
    ''' This is the second set of adapter and dataset pairs, with the same Public visibility and the
    ''' same starting values as the set above.
    ''' </summary>
    Public daAT As OleDb.OleDbDataAdapter
    Public dsAT As New DataSet
    Public daAC As OleDb.OleDbDataAdapter
    Public dsAC As New DataSet

    ''' <summary>
    ''' This is Private and starts False, unlike the Public data fields above. Only code inside this
    ''' class can change it.
    ''' </summary>
    Private SezionaleFE As Boolean

End Class
