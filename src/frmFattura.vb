' Declares the designer-managed part of a Windows Form: Janus command bars, a context menu,
' calendar combos, buttons, labels and an edit box, plus private Boolean flags and a Long field.
' Dispose releases the designer's component container before the base form cleans up.
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.CalendarCombo
Imports Janus.Windows.EditControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFattura
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base form's cleanup run even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only on an explicit Dispose (disposing True), and
            ' only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers in other parts of this partial class attach through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents cmdOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents uiCommandManagerStandard As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cmdElimina As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents UiContextMenuRigheFatture As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents cmdElimina1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents smallImageListStandard As System.Windows.Forms.ImageList
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents JanusSuperTipRigheFatture As Janus.Windows.Common.JanusSuperTip
    Friend WithEvents cmdInserisci As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInserisci1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents lblDataRegistrazione As System.Windows.Forms.Label
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
    Friend WithEvents dtpData As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents dtpDataReg As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents TabPageAnn As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents cmdRettifica As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label23 As Label
    Friend WithEvents txtIDInvio As Janus.Windows.GridEX.EditControls.EditBox

    ''' <summary>
    ''' These flags start as False until code elsewhere sets them.
    ''' </summary>
    Private Rettifica As Boolean
    Private Modifica As Boolean
    Private Vendite As Boolean
    Private Acquisti As Boolean
    ''' <summary>
    ''' A Long that starts at 0 until assigned.
    ''' </summary>
    Private IDCOMUNICAZIONE As Long
    Private Cerrori As Boolean

End Class
