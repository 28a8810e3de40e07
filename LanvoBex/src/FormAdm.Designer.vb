<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAdm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelTamanhoFonte = New System.Windows.Forms.Label
        Me.ComboTamanhoFonte = New System.Windows.Forms.ComboBox
        Me.LabelTipoComunicacao = New System.Windows.Forms.Label
        Me.ComboTipoComunicacao = New System.Windows.Forms.ComboBox
        Me.LabelEndTCP = New System.Windows.Forms.Label
        Me.TextEndTCP = New System.Windows.Forms.TextBox
        Me.LabelNomeEstabelecimento = New System.Windows.Forms.Label
        Me.TextNomeEstabelecimento = New System.Windows.Forms.TextBox
        Me.LabelCGCEstabelecimento = New System.Windows.Forms.Label
        Me.TextCGCEstabelecimento = New System.Windows.Forms.TextBox
        Me.LabelCodigoNaRede = New System.Windows.Forms.Label
        Me.NumCodigoNaRede = New System.Windows.Forms.NumericUpDown
        Me.LabelLabelOpcao1 = New System.Windows.Forms.Label
        Me.TextLabelOpcao1 = New System.Windows.Forms.TextBox
        Me.LabelCodigoOpcao1 = New System.Windows.Forms.Label
        Me.NumCodigoOpcao1 = New System.Windows.Forms.NumericUpDown
        Me.LabelVersaoCriptografiaPinPad = New System.Windows.Forms.Label
        Me.NumVersaoCriptografiaPinPad = New System.Windows.Forms.NumericUpDown
        Me.LabelMensagem = New System.Windows.Forms.Label
        Me.ButtonSalvar = New System.Windows.Forms.Button
        Me.ButtonMenuPrincipal = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelTamanhoFonte
        '
        Me.LabelTamanhoFonte.Location = New System.Drawing.Point(20, 20)
        Me.LabelTamanhoFonte.Name = "LabelTamanhoFonte"
        Me.LabelTamanhoFonte.Size = New System.Drawing.Size(200, 20)
        Me.LabelTamanhoFonte.Text = "Tamanho da Fonte"
        '
        'ComboTamanhoFonte
        '
        Me.ComboTamanhoFonte.Location = New System.Drawing.Point(230, 20)
        Me.ComboTamanhoFonte.Name = "ComboTamanhoFonte"
        Me.ComboTamanhoFonte.Size = New System.Drawing.Size(230, 20)
        Me.ComboTamanhoFonte.TabIndex = 0
        Me.ComboTamanhoFonte.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'LabelTipoComunicacao
        '
        Me.LabelTipoComunicacao.Location = New System.Drawing.Point(20, 55)
        Me.LabelTipoComunicacao.Name = "LabelTipoComunicacao"
        Me.LabelTipoComunicacao.Size = New System.Drawing.Size(200, 20)
        Me.LabelTipoComunicacao.Text = "Tipo de Comunicação"
        '
        'ComboTipoComunicacao
        '
        Me.ComboTipoComunicacao.Location = New System.Drawing.Point(230, 55)
        Me.ComboTipoComunicacao.Name = "ComboTipoComunicacao"
        Me.ComboTipoComunicacao.Size = New System.Drawing.Size(230, 20)
        Me.ComboTipoComunicacao.TabIndex = 1
        Me.ComboTipoComunicacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'LabelEndTCP
        '
        Me.LabelEndTCP.Location = New System.Drawing.Point(20, 90)
        Me.LabelEndTCP.Name = "LabelEndTCP"
        Me.LabelEndTCP.Size = New System.Drawing.Size(200, 20)
        Me.LabelEndTCP.Text = "Endereço TCP"
        '
        'TextEndTCP
        '
        Me.TextEndTCP.Location = New System.Drawing.Point(230, 90)
        Me.TextEndTCP.Name = "TextEndTCP"
        Me.TextEndTCP.Size = New System.Drawing.Size(230, 20)
        Me.TextEndTCP.TabIndex = 2
        '
        'LabelNomeEstabelecimento
        '
        Me.LabelNomeEstabelecimento.Location = New System.Drawing.Point(20, 125)
        Me.LabelNomeEstabelecimento.Name = "LabelNomeEstabelecimento"
        Me.LabelNomeEstabelecimento.Size = New System.Drawing.Size(200, 20)
        Me.LabelNomeEstabelecimento.Text = "Nome do Estabelecimento"
        '
        'TextNomeEstabelecimento
        '
        Me.TextNomeEstabelecimento.Location = New System.Drawing.Point(230, 125)
        Me.TextNomeEstabelecimento.Name = "TextNomeEstabelecimento"
        Me.TextNomeEstabelecimento.Size = New System.Drawing.Size(230, 20)
        Me.TextNomeEstabelecimento.TabIndex = 3
        '
        'LabelCGCEstabelecimento
        '
        Me.LabelCGCEstabelecimento.Location = New System.Drawing.Point(20, 160)
        Me.LabelCGCEstabelecimento.Name = "LabelCGCEstabelecimento"
        Me.LabelCGCEstabelecimento.Size = New System.Drawing.Size(200, 20)
        Me.LabelCGCEstabelecimento.Text = "CNPJ do Estabelecimento"
        '
        'TextCGCEstabelecimento
        '
        Me.TextCGCEstabelecimento.Location = New System.Drawing.Point(230, 160)
        Me.TextCGCEstabelecimento.Name = "TextCGCEstabelecimento"
        Me.TextCGCEstabelecimento.Size = New System.Drawing.Size(230, 20)
        Me.TextCGCEstabelecimento.TabIndex = 4
        '
        'LabelCodigoNaRede
        '
        Me.LabelCodigoNaRede.Location = New System.Drawing.Point(20, 195)
        Me.LabelCodigoNaRede.Name = "LabelCodigoNaRede"
        Me.LabelCodigoNaRede.Size = New System.Drawing.Size(200, 20)
        Me.LabelCodigoNaRede.Text = "Código na Rede"
        '
        'NumCodigoNaRede
        '
        Me.NumCodigoNaRede.Location = New System.Drawing.Point(230, 195)
        Me.NumCodigoNaRede.Name = "NumCodigoNaRede"
        Me.NumCodigoNaRede.Size = New System.Drawing.Size(230, 20)
        Me.NumCodigoNaRede.TabIndex = 5
        Me.NumCodigoNaRede.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        '
        'LabelLabelOpcao1
        '
        Me.LabelLabelOpcao1.Location = New System.Drawing.Point(20, 230)
        Me.LabelLabelOpcao1.Name = "LabelLabelOpcao1"
        Me.LabelLabelOpcao1.Size = New System.Drawing.Size(200, 20)
        Me.LabelLabelOpcao1.Text = "Texto da Opção 1"
        '
        'TextLabelOpcao1
        '
        Me.TextLabelOpcao1.Location = New System.Drawing.Point(230, 230)
        Me.TextLabelOpcao1.Name = "TextLabelOpcao1"
        Me.TextLabelOpcao1.Size = New System.Drawing.Size(230, 20)
        Me.TextLabelOpcao1.TabIndex = 6
        '
        'LabelCodigoOpcao1
        '
        Me.LabelCodigoOpcao1.Location = New System.Drawing.Point(20, 265)
        Me.LabelCodigoOpcao1.Name = "LabelCodigoOpcao1"
        Me.LabelCodigoOpcao1.Size = New System.Drawing.Size(200, 20)
        Me.LabelCodigoOpcao1.Text = "Código da Opção 1"
        '
        'NumCodigoOpcao1
        '
        Me.NumCodigoOpcao1.Location = New System.Drawing.Point(230, 265)
        Me.NumCodigoOpcao1.Name = "NumCodigoOpcao1"
        Me.NumCodigoOpcao1.Size = New System.Drawing.Size(230, 20)
        Me.NumCodigoOpcao1.TabIndex = 7
        Me.NumCodigoOpcao1.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        '
        'LabelVersaoCriptografiaPinPad
        '
        Me.LabelVersaoCriptografiaPinPad.Location = New System.Drawing.Point(20, 300)
        Me.LabelVersaoCriptografiaPinPad.Name = "LabelVersaoCriptografiaPinPad"
        Me.LabelVersaoCriptografiaPinPad.Size = New System.Drawing.Size(200, 20)
        Me.LabelVersaoCriptografiaPinPad.Text = "Versão Criptografia PINPAD"
        '
        'NumVersaoCriptografiaPinPad
        '
        Me.NumVersaoCriptografiaPinPad.Location = New System.Drawing.Point(230, 300)
        Me.NumVersaoCriptografiaPinPad.Name = "NumVersaoCriptografiaPinPad"
        Me.NumVersaoCriptografiaPinPad.Size = New System.Drawing.Size(230, 20)
        Me.NumVersaoCriptografiaPinPad.TabIndex = 8
        Me.NumVersaoCriptografiaPinPad.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        '
        'LabelMensagem
        '
        Me.LabelMensagem.ForeColor = System.Drawing.Color.Green
        Me.LabelMensagem.Location = New System.Drawing.Point(20, 335)
        Me.LabelMensagem.Name = "LabelMensagem"
        Me.LabelMensagem.Size = New System.Drawing.Size(440, 20)
        '
        'ButtonSalvar
        '
        Me.ButtonSalvar.Location = New System.Drawing.Point(20, 365)
        Me.ButtonSalvar.Name = "ButtonSalvar"
        Me.ButtonSalvar.Size = New System.Drawing.Size(200, 35)
        Me.ButtonSalvar.TabIndex = 20
        Me.ButtonSalvar.Text = "&1 - Salvar"
        Me.ButtonSalvar.UseVisualStyleBackColor = True
        '
        'ButtonMenuPrincipal
        '
        Me.ButtonMenuPrincipal.Location = New System.Drawing.Point(260, 365)
        Me.ButtonMenuPrincipal.Name = "ButtonMenuPrincipal"
        Me.ButtonMenuPrincipal.Size = New System.Drawing.Size(200, 35)
        Me.ButtonMenuPrincipal.TabIndex = 21
        Me.ButtonMenuPrincipal.Text = "&9 - Menu Principal"
        Me.ButtonMenuPrincipal.UseVisualStyleBackColor = True
        '
        'FormAdm
        '
        Me.AcceptButton = Me.ButtonSalvar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 420)
        Me.Controls.Add(Me.LabelTamanhoFonte)
        Me.Controls.Add(Me.ComboTamanhoFonte)
        Me.Controls.Add(Me.LabelTipoComunicacao)
        Me.Controls.Add(Me.ComboTipoComunicacao)
        Me.Controls.Add(Me.LabelEndTCP)
        Me.Controls.Add(Me.TextEndTCP)
        Me.Controls.Add(Me.LabelNomeEstabelecimento)
        Me.Controls.Add(Me.TextNomeEstabelecimento)
        Me.Controls.Add(Me.LabelCGCEstabelecimento)
        Me.Controls.Add(Me.TextCGCEstabelecimento)
        Me.Controls.Add(Me.LabelCodigoNaRede)
        Me.Controls.Add(Me.NumCodigoNaRede)
        Me.Controls.Add(Me.LabelLabelOpcao1)
        Me.Controls.Add(Me.TextLabelOpcao1)
        Me.Controls.Add(Me.LabelCodigoOpcao1)
        Me.Controls.Add(Me.NumCodigoOpcao1)
        Me.Controls.Add(Me.LabelVersaoCriptografiaPinPad)
        Me.Controls.Add(Me.NumVersaoCriptografiaPinPad)
        Me.Controls.Add(Me.LabelMensagem)
        Me.Controls.Add(Me.ButtonSalvar)
        Me.Controls.Add(Me.ButtonMenuPrincipal)
        Me.Name = "FormAdm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelTamanhoFonte As System.Windows.Forms.Label
    Friend WithEvents ComboTamanhoFonte As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTipoComunicacao As System.Windows.Forms.Label
    Friend WithEvents ComboTipoComunicacao As System.Windows.Forms.ComboBox
    Friend WithEvents LabelEndTCP As System.Windows.Forms.Label
    Friend WithEvents TextEndTCP As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeEstabelecimento As System.Windows.Forms.Label
    Friend WithEvents TextNomeEstabelecimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelCGCEstabelecimento As System.Windows.Forms.Label
    Friend WithEvents TextCGCEstabelecimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodigoNaRede As System.Windows.Forms.Label
    Friend WithEvents NumCodigoNaRede As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelLabelOpcao1 As System.Windows.Forms.Label
    Friend WithEvents TextLabelOpcao1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodigoOpcao1 As System.Windows.Forms.Label
    Friend WithEvents NumCodigoOpcao1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelVersaoCriptografiaPinPad As System.Windows.Forms.Label
    Friend WithEvents NumVersaoCriptografiaPinPad As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMensagem As System.Windows.Forms.Label
    Friend WithEvents ButtonSalvar As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuPrincipal As System.Windows.Forms.Button

End Class
