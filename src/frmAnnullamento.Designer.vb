<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnnullamento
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCF = New System.Windows.Forms.Label()
        Me.lblNomeFile = New System.Windows.Forms.Label()
        Me.txtNomeFile = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblIdInvio = New System.Windows.Forms.Label()
        Me.txtIdInvio = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDataOraRicezione = New System.Windows.Forms.Label()
        Me.txtDataOraRicezione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblCodiceAz = New System.Windows.Forms.Label()
        Me.txtCodiceAz = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDichiarante = New System.Windows.Forms.Label()
        Me.txtDichiarante = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDataInvio = New System.Windows.Forms.Label()
        Me.txtDataInvio = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDenominazione = New System.Windows.Forms.Label()
        Me.txtDenominazione = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cmdInvia = New Janus.Windows.EditControls.UIButton()
        Me.cmdChiudi = New Janus.Windows.EditControls.UIButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Codice fiscale soggetto che invia:"
        '
        'lblCF
        '
        Me.lblCF.AutoSize = True
        Me.lblCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCF.Location = New System.Drawing.Point(190, 15)
        Me.lblCF.Name = "lblCF"
        Me.lblCF.TabIndex = 1
        Me.lblCF.Text = ""
        '
        'lblNomeFile
        '
        Me.lblNomeFile.AutoSize = True
        Me.lblNomeFile.Location = New System.Drawing.Point(12, 41)
        Me.lblNomeFile.Name = "lblNomeFile"
        Me.lblNomeFile.TabIndex = 2
        Me.lblNomeFile.Text = "File da annullare:"
        '
        'txtNomeFile
        '
        Me.txtNomeFile.Location = New System.Drawing.Point(190, 38)
        Me.txtNomeFile.Name = "txtNomeFile"
        Me.txtNomeFile.ReadOnly = True
        Me.txtNomeFile.Size = New System.Drawing.Size(320, 20)
        Me.txtNomeFile.TabIndex = 3
        Me.txtNomeFile.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblIdInvio
        '
        Me.lblIdInvio.AutoSize = True
        Me.lblIdInvio.Location = New System.Drawing.Point(12, 67)
        Me.lblIdInvio.Name = "lblIdInvio"
        Me.lblIdInvio.TabIndex = 4
        Me.lblIdInvio.Text = "Identificativo SdI:"
        '
        'txtIdInvio
        '
        Me.txtIdInvio.Location = New System.Drawing.Point(190, 64)
        Me.txtIdInvio.Name = "txtIdInvio"
        Me.txtIdInvio.ReadOnly = True
        Me.txtIdInvio.Size = New System.Drawing.Size(320, 20)
        Me.txtIdInvio.TabIndex = 5
        Me.txtIdInvio.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblDataOraRicezione
        '
        Me.lblDataOraRicezione.AutoSize = True
        Me.lblDataOraRicezione.Location = New System.Drawing.Point(12, 93)
        Me.lblDataOraRicezione.Name = "lblDataOraRicezione"
        Me.lblDataOraRicezione.TabIndex = 6
        Me.lblDataOraRicezione.Text = "Data e ora ricezione:"
        '
        'txtDataOraRicezione
        '
        Me.txtDataOraRicezione.Location = New System.Drawing.Point(190, 90)
        Me.txtDataOraRicezione.Name = "txtDataOraRicezione"
        Me.txtDataOraRicezione.ReadOnly = True
        Me.txtDataOraRicezione.Size = New System.Drawing.Size(320, 20)
        Me.txtDataOraRicezione.TabIndex = 7
        Me.txtDataOraRicezione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblCodiceAz
        '
        Me.lblCodiceAz.AutoSize = True
        Me.lblCodiceAz.Location = New System.Drawing.Point(12, 119)
        Me.lblCodiceAz.Name = "lblCodiceAz"
        Me.lblCodiceAz.TabIndex = 8
        Me.lblCodiceAz.Text = "Codice azienda:"
        '
        'txtCodiceAz
        '
        Me.txtCodiceAz.Location = New System.Drawing.Point(190, 116)
        Me.txtCodiceAz.Name = "txtCodiceAz"
        Me.txtCodiceAz.ReadOnly = True
        Me.txtCodiceAz.Size = New System.Drawing.Size(320, 20)
        Me.txtCodiceAz.TabIndex = 9
        Me.txtCodiceAz.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblDichiarante
        '
        Me.lblDichiarante.AutoSize = True
        Me.lblDichiarante.Location = New System.Drawing.Point(12, 145)
        Me.lblDichiarante.Name = "lblDichiarante"
        Me.lblDichiarante.TabIndex = 10
        Me.lblDichiarante.Text = "Codice fiscale dichiarante:"
        '
        'txtDichiarante
        '
        Me.txtDichiarante.Location = New System.Drawing.Point(190, 142)
        Me.txtDichiarante.Name = "txtDichiarante"
        Me.txtDichiarante.ReadOnly = True
        Me.txtDichiarante.Size = New System.Drawing.Size(320, 20)
        Me.txtDichiarante.TabIndex = 11
        Me.txtDichiarante.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblDataInvio
        '
        Me.lblDataInvio.AutoSize = True
        Me.lblDataInvio.Location = New System.Drawing.Point(12, 171)
        Me.lblDataInvio.Name = "lblDataInvio"
        Me.lblDataInvio.TabIndex = 12
        Me.lblDataInvio.Text = "Data invio:"
        '
        'txtDataInvio
        '
        Me.txtDataInvio.Location = New System.Drawing.Point(190, 168)
        Me.txtDataInvio.Name = "txtDataInvio"
        Me.txtDataInvio.ReadOnly = True
        Me.txtDataInvio.Size = New System.Drawing.Size(320, 20)
        Me.txtDataInvio.TabIndex = 13
        Me.txtDataInvio.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblDenominazione
        '
        Me.lblDenominazione.AutoSize = True
        Me.lblDenominazione.Location = New System.Drawing.Point(12, 197)
        Me.lblDenominazione.Name = "lblDenominazione"
        Me.lblDenominazione.TabIndex = 14
        Me.lblDenominazione.Text = "Denominazione:"
        '
        'txtDenominazione
        '
        Me.txtDenominazione.Location = New System.Drawing.Point(190, 194)
        Me.txtDenominazione.Name = "txtDenominazione"
        Me.txtDenominazione.ReadOnly = True
        Me.txtDenominazione.Size = New System.Drawing.Size(320, 20)
        Me.txtDenominazione.TabIndex = 15
        Me.txtDenominazione.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdInvia
        '
        Me.cmdInvia.Location = New System.Drawing.Point(190, 232)
        Me.cmdInvia.Name = "cmdInvia"
        Me.cmdInvia.Size = New System.Drawing.Size(150, 28)
        Me.cmdInvia.TabIndex = 16
        Me.cmdInvia.Text = "Invia annullamento"
        Me.cmdInvia.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Location = New System.Drawing.Point(360, 232)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(150, 28)
        Me.cmdChiudi.TabIndex = 17
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'frmAnnullamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdChiudi
        Me.ClientSize = New System.Drawing.Size(524, 272)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCF)
        Me.Controls.Add(Me.lblNomeFile)
        Me.Controls.Add(Me.txtNomeFile)
        Me.Controls.Add(Me.lblIdInvio)
        Me.Controls.Add(Me.txtIdInvio)
        Me.Controls.Add(Me.lblDataOraRicezione)
        Me.Controls.Add(Me.txtDataOraRicezione)
        Me.Controls.Add(Me.lblCodiceAz)
        Me.Controls.Add(Me.txtCodiceAz)
        Me.Controls.Add(Me.lblDichiarante)
        Me.Controls.Add(Me.txtDichiarante)
        Me.Controls.Add(Me.lblDataInvio)
        Me.Controls.Add(Me.txtDataInvio)
        Me.Controls.Add(Me.lblDenominazione)
        Me.Controls.Add(Me.txtDenominazione)
        Me.Controls.Add(Me.cmdInvia)
        Me.Controls.Add(Me.cmdChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnnullamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Annullamento invio"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCF As System.Windows.Forms.Label
    Friend WithEvents lblNomeFile As System.Windows.Forms.Label
    Friend WithEvents txtNomeFile As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblIdInvio As System.Windows.Forms.Label
    Friend WithEvents txtIdInvio As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDataOraRicezione As System.Windows.Forms.Label
    Friend WithEvents txtDataOraRicezione As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblCodiceAz As System.Windows.Forms.Label
    Friend WithEvents txtCodiceAz As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDichiarante As System.Windows.Forms.Label
    Friend WithEvents txtDichiarante As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDataInvio As System.Windows.Forms.Label
    Friend WithEvents txtDataInvio As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDenominazione As System.Windows.Forms.Label
    Friend WithEvents txtDenominazione As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmdInvia As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdChiudi As Janus.Windows.EditControls.UIButton
End Class
