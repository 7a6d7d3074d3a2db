' Declares the designer side of an invoice window: Janus command-bar, calendar, tab, button and
' edit-box fields, plus a few private state flags and an identifier. Dispose releases the
' designer's component container before handing off to the base form, so designer-created
' components are freed along with the form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed if releasing the container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose call, not during finalization,
            ' and only if the designer ever created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passes the same flag, so the base class applies the same managed-versus-unmanaged
            ' cleanup rules.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cmdElimina As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents UiContextMenuRigheFatture As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents cmdElimina1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents smallImageListStandard As System.Windows.Forms.ImageList
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents JanusSuperTipGreigliaScadenze As Janus.Windows.Common.JanusSuperTip
    Friend WithEvents cmdInserisci As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInserisci1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents lblDataRegistrazione As System.Windows.Forms.Label
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
    Friend WithEvents dtpData As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dtpDataReg As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents TabPageAnn As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents cmdRettifica As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtIDInvio As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim fields are private to the form and start as False or 0 until code assigns
    ''' them.
    ''' </summary>
    Dim Modifica As Boolean
    Dim Vendite As Boolean
    Dim Acquisti As Boolean
    Dim IDCOMUNICAZIONE As Long
    Dim Cerrori As Boolean

End Class
