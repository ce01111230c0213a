<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModello
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModello))
        Dim rptcListaFatture_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbComunicazione = New Janus.Windows.EditControls.UIComboBox()
        Me.rptcListaFatture = New Janus.Windows.GridEX.GridEX()
        Me.cmdNuova = New Janus.Windows.EditControls.UIButton()
        Me.cmdModifica = New Janus.Windows.EditControls.UIButton()
        Me.cmdEsitoInvii = New Janus.Windows.EditControls.UIButton()
        CType(Me.rptcListaFatture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Comunicazione:"
        '
        'cmbComunicazione
        '
        Me.cmbComunicazione.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbComunicazione.Location = New System.Drawing.Point(15, 25)
        Me.cmbComunicazione.Name = "cmbComunicazione"
        Me.cmbComunicazione.Size = New System.Drawing.Size(360, 20)
        Me.cmbComunicazione.TabIndex = 1
        Me.cmbComunicazione.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rptcListaFatture
        '
        Me.rptcListaFatture.AllowColumnDrag = False
        Me.rptcListaFatture.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaFatture.AlternatingColors = True
        Me.rptcListaFatture.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rptcListaFatture.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        Me.rptcListaFatture.ColumnAutoResize = True
        rptcListaFatture_DesignTimeLayout.LayoutString = resources.GetString("rptcListaFatture_DesignTimeLayout.LayoutString")
        Me.rptcListaFatture.DesignTimeLayout = rptcListaFatture_DesignTimeLayout
        Me.rptcListaFatture.GroupByBoxVisible = False
        Me.rptcListaFatture.Location = New System.Drawing.Point(12, 51)
        Me.rptcListaFatture.Name = "rptcListaFatture"
        Me.rptcListaFatture.Size = New System.Drawing.Size(776, 447)
        Me.rptcListaFatture.TabIndex = 5
        Me.rptcListaFatture.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdNuova
        '
        Me.cmdNuova.Location = New System.Drawing.Point(381, 17)
        Me.cmdNuova.Name = "cmdNuova"
        Me.cmdNuova.Size = New System.Drawing.Size(110, 28)
        Me.cmdNuova.TabIndex = 2
        Me.cmdNuova.Text = "Nuova fattura"
        Me.cmdNuova.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdModifica
        '
        Me.cmdModifica.Location = New System.Drawing.Point(497, 17)
        Me.cmdModifica.Name = "cmdModifica"
        Me.cmdModifica.Size = New System.Drawing.Size(110, 28)
        Me.cmdModifica.TabIndex = 3
        Me.cmdModifica.Text = "Modifica"
        Me.cmdModifica.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdEsitoInvii
        '
        Me.cmdEsitoInvii.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEsitoInvii.Location = New System.Drawing.Point(678, 17)
        Me.cmdEsitoInvii.Name = "cmdEsitoInvii"
        Me.cmdEsitoInvii.Size = New System.Drawing.Size(110, 28)
        Me.cmdEsitoInvii.TabIndex = 4
        Me.cmdEsitoInvii.Text = "Esito invii"
        Me.cmdEsitoInvii.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'frmModello
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 510)
        Me.Controls.Add(Me.rptcListaFatture)
        Me.Controls.Add(Me.cmdEsitoInvii)
        Me.Controls.Add(Me.cmdModifica)
        Me.Controls.Add(Me.cmdNuova)
        Me.Controls.Add(Me.cmbComunicazione)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmModello"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trasmissione dati fatture 2017"
        CType(Me.rptcListaFatture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbComunicazione As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents rptcListaFatture As Janus.Windows.GridEX.GridEX
    Friend WithEvents cmdNuova As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdModifica As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdEsitoInvii As Janus.Windows.EditControls.UIButton
End Class
