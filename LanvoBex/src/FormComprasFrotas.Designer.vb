<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormComprasFrotas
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelPlaca = New System.Windows.Forms.Label()
        Me.txtPlaca = New System.Windows.Forms.TextBox()
        Me.LabelTipoCartao = New System.Windows.Forms.Label()
        Me.LabelCPF = New System.Windows.Forms.Label()
        Me.txtCpfMotorista = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBoxProdutos = New System.Windows.Forms.GroupBox()
        Me.LabelErro = New System.Windows.Forms.Label()
        Me.LabelValorTotal = New System.Windows.Forms.Label()
        Me.ButtonExcluirProduto = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SequenciaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodigoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QtdeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorUn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorTotalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProdutosBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DSProdutos = New LanvoBex.DSProdutos()
        Me.ButtonIncluirProduto = New System.Windows.Forms.Button()
        Me.ButtonComm = New System.Windows.Forms.Button()
        Me.ButtonMenuPrincipal = New System.Windows.Forms.Button()
        Me.LabelKm = New System.Windows.Forms.Label()
        Me.txtKmAtual = New System.Windows.Forms.NumericUpDown()
        Me.OpcaoDigitacao = New System.Windows.Forms.RadioButton()
        Me.OpcaoPINPAD = New System.Windows.Forms.RadioButton()
        Me.TextDig = New System.Windows.Forms.TextBox()
        Me.LabelDig = New System.Windows.Forms.Label()
        Me.ButtonPINPAD = New System.Windows.Forms.Button()
        Me.LabelMsgPinPad = New System.Windows.Forms.Label()
        Me.LabelEsperandoSenha = New System.Windows.Forms.Label()
        Me.HelpSenha = New System.Windows.Forms.Label()
        Me.txtSenha = New System.Windows.Forms.TextBox()
        Me.LabelSenha = New System.Windows.Forms.Label()
        Me.GroupBoxProdutos.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProdutosBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSProdutos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKmAtual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(22, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(841, 31)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Este programa é para efetuar a autorização de compras para o cartão Taurus."
        '
        'LabelPlaca
        '
        Me.LabelPlaca.AutoSize = True
        Me.LabelPlaca.Location = New System.Drawing.Point(66, 186)
        Me.LabelPlaca.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelPlaca.Name = "LabelPlaca"
        Me.LabelPlaca.Size = New System.Drawing.Size(137, 25)
        Me.LabelPlaca.TabIndex = 4
        Me.LabelPlaca.Text = "Placa Veículo:"
        Me.LabelPlaca.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPlaca
        '
        Me.txtPlaca.Location = New System.Drawing.Point(218, 181)
        Me.txtPlaca.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.txtPlaca.MaxLength = 7
        Me.txtPlaca.Name = "txtPlaca"
        Me.txtPlaca.Size = New System.Drawing.Size(178, 29)
        Me.txtPlaca.TabIndex = 5
        '
        'LabelTipoCartao
        '
        Me.LabelTipoCartao.AutoSize = True
        Me.LabelTipoCartao.ForeColor = System.Drawing.Color.DarkCyan
        Me.LabelTipoCartao.Location = New System.Drawing.Point(411, 186)
        Me.LabelTipoCartao.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelTipoCartao.Name = "LabelTipoCartao"
        Me.LabelTipoCartao.Size = New System.Drawing.Size(504, 25)
        Me.LabelTipoCartao.TabIndex = 6
        Me.LabelTipoCartao.Text = "Aceita placa completa ou somente os ultimos 4 números."
        '
        'LabelCPF
        '
        Me.LabelCPF.AutoSize = True
        Me.LabelCPF.Location = New System.Drawing.Point(66, 290)
        Me.LabelCPF.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelCPF.Name = "LabelCPF"
        Me.LabelCPF.Size = New System.Drawing.Size(143, 25)
        Me.LabelCPF.TabIndex = 9
        Me.LabelCPF.Text = "CPF Motorista:"
        Me.LabelCPF.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCpfMotorista
        '
        Me.txtCpfMotorista.Location = New System.Drawing.Point(216, 277)
        Me.txtCpfMotorista.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.txtCpfMotorista.Mask = "999 999 999 - 99"
        Me.txtCpfMotorista.Name = "txtCpfMotorista"
        Me.txtCpfMotorista.Size = New System.Drawing.Size(180, 29)
        Me.txtCpfMotorista.TabIndex = 10
        '
        'GroupBoxProdutos
        '
        Me.GroupBoxProdutos.Controls.Add(Me.LabelErro)
        Me.GroupBoxProdutos.Controls.Add(Me.LabelValorTotal)
        Me.GroupBoxProdutos.Controls.Add(Me.ButtonExcluirProduto)
        Me.GroupBoxProdutos.Controls.Add(Me.DataGridView1)
        Me.GroupBoxProdutos.Controls.Add(Me.ButtonIncluirProduto)
        Me.GroupBoxProdutos.Location = New System.Drawing.Point(22, 384)
        Me.GroupBoxProdutos.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBoxProdutos.Name = "GroupBoxProdutos"
        Me.GroupBoxProdutos.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBoxProdutos.Size = New System.Drawing.Size(979, 377)
        Me.GroupBoxProdutos.TabIndex = 14
        Me.GroupBoxProdutos.TabStop = False
        Me.GroupBoxProdutos.Text = "Produtos"
        '
        'LabelErro
        '
        Me.LabelErro.AutoSize = True
        Me.LabelErro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelErro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelErro.Location = New System.Drawing.Point(11, 277)
        Me.LabelErro.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelErro.Name = "LabelErro"
        Me.LabelErro.Size = New System.Drawing.Size(105, 25)
        Me.LabelErro.TabIndex = 20
        Me.LabelErro.Text = "LabelErro"
        Me.LabelErro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelValorTotal
        '
        Me.LabelValorTotal.AutoSize = True
        Me.LabelValorTotal.Location = New System.Drawing.Point(491, 277)
        Me.LabelValorTotal.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelValorTotal.Name = "LabelValorTotal"
        Me.LabelValorTotal.Size = New System.Drawing.Size(113, 25)
        Me.LabelValorTotal.TabIndex = 19
        Me.LabelValorTotal.Text = "Valor Total:"
        Me.LabelValorTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonExcluirProduto
        '
        Me.ButtonExcluirProduto.Location = New System.Drawing.Point(486, 323)
        Me.ButtonExcluirProduto.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.ButtonExcluirProduto.Name = "ButtonExcluirProduto"
        Me.ButtonExcluirProduto.Size = New System.Drawing.Size(493, 42)
        Me.ButtonExcluirProduto.TabIndex = 18
        Me.ButtonExcluirProduto.Text = "&Excluir registro"
        Me.ButtonExcluirProduto.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SequenciaDataGridViewTextBoxColumn, Me.CodigoDataGridViewTextBoxColumn, Me.QtdeDataGridViewTextBoxColumn, Me.ValorUn, Me.ValorTotalDataGridViewTextBoxColumn})
        Me.DataGridView1.DataSource = Me.ProdutosBindingSource
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(12, 23)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 72
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(966, 209)
        Me.DataGridView1.TabIndex = 16
        '
        'SequenciaDataGridViewTextBoxColumn
        '
        Me.SequenciaDataGridViewTextBoxColumn.DataPropertyName = "Sequencia"
        Me.SequenciaDataGridViewTextBoxColumn.HeaderText = "Sequencia"
        Me.SequenciaDataGridViewTextBoxColumn.MinimumWidth = 9
        Me.SequenciaDataGridViewTextBoxColumn.Name = "SequenciaDataGridViewTextBoxColumn"
        Me.SequenciaDataGridViewTextBoxColumn.Visible = False
        Me.SequenciaDataGridViewTextBoxColumn.Width = 175
        '
        'CodigoDataGridViewTextBoxColumn
        '
        Me.CodigoDataGridViewTextBoxColumn.DataPropertyName = "Codigo"
        Me.CodigoDataGridViewTextBoxColumn.HeaderText = "Codigo"
        Me.CodigoDataGridViewTextBoxColumn.MaxInputLength = 9
        Me.CodigoDataGridViewTextBoxColumn.MinimumWidth = 9
        Me.CodigoDataGridViewTextBoxColumn.Name = "CodigoDataGridViewTextBoxColumn"
        Me.CodigoDataGridViewTextBoxColumn.Width = 175
        '
        'QtdeDataGridViewTextBoxColumn
        '
        Me.QtdeDataGridViewTextBoxColumn.DataPropertyName = "Qtde"
        Me.QtdeDataGridViewTextBoxColumn.HeaderText = "Qtde"
        Me.QtdeDataGridViewTextBoxColumn.MaxInputLength = 15
        Me.QtdeDataGridViewTextBoxColumn.MinimumWidth = 9
        Me.QtdeDataGridViewTextBoxColumn.Name = "QtdeDataGridViewTextBoxColumn"
        Me.QtdeDataGridViewTextBoxColumn.Width = 175
        '
        'ValorUn
        '
        Me.ValorUn.DataPropertyName = "ValorUn"
        Me.ValorUn.FillWeight = 75.0!
        Me.ValorUn.HeaderText = "ValorUn"
        Me.ValorUn.MaxInputLength = 0
        Me.ValorUn.MinimumWidth = 9
        Me.ValorUn.Name = "ValorUn"
        Me.ValorUn.ReadOnly = True
        Me.ValorUn.Width = 75
        '
        'ValorTotalDataGridViewTextBoxColumn
        '
        Me.ValorTotalDataGridViewTextBoxColumn.DataPropertyName = "ValorTotal"
        Me.ValorTotalDataGridViewTextBoxColumn.HeaderText = "ValorTotal"
        Me.ValorTotalDataGridViewTextBoxColumn.MaxInputLength = 18
        Me.ValorTotalDataGridViewTextBoxColumn.MinimumWidth = 9
        Me.ValorTotalDataGridViewTextBoxColumn.Name = "ValorTotalDataGridViewTextBoxColumn"
        Me.ValorTotalDataGridViewTextBoxColumn.Width = 175
        '
        'ProdutosBindingSource
        '
        Me.ProdutosBindingSource.DataMember = "Produtos"
        Me.ProdutosBindingSource.DataSource = Me.DSProdutos
        '
        'DSProdutos
        '
        Me.DSProdutos.DataSetName = "DSProdutos"
        Me.DSProdutos.EnforceConstraints = False
        Me.DSProdutos.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ButtonIncluirProduto
        '
        Me.ButtonIncluirProduto.Location = New System.Drawing.Point(13, 323)
        Me.ButtonIncluirProduto.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.ButtonIncluirProduto.Name = "ButtonIncluirProduto"
        Me.ButtonIncluirProduto.Size = New System.Drawing.Size(482, 42)
        Me.ButtonIncluirProduto.TabIndex = 17
        Me.ButtonIncluirProduto.Text = "&Incluir Produto"
        Me.ButtonIncluirProduto.UseVisualStyleBackColor = True
        '
        'ButtonComm
        '
        Me.ButtonComm.AutoSize = True
        Me.ButtonComm.Location = New System.Drawing.Point(18, 780)
        Me.ButtonComm.Margin = New System.Windows.Forms.Padding(13, 13, 13, 13)
        Me.ButtonComm.Name = "ButtonComm"
        Me.ButtonComm.Size = New System.Drawing.Size(248, 65)
        Me.ButtonComm.TabIndex = 19
        Me.ButtonComm.Text = "&2 - Comunicar e Autorizar"
        Me.ButtonComm.UseVisualStyleBackColor = True
        '
        'ButtonMenuPrincipal
        '
        Me.ButtonMenuPrincipal.AutoSize = True
        Me.ButtonMenuPrincipal.Location = New System.Drawing.Point(781, 780)
        Me.ButtonMenuPrincipal.Margin = New System.Windows.Forms.Padding(13, 13, 13, 13)
        Me.ButtonMenuPrincipal.Name = "ButtonMenuPrincipal"
        Me.ButtonMenuPrincipal.Size = New System.Drawing.Size(220, 65)
        Me.ButtonMenuPrincipal.TabIndex = 21
        Me.ButtonMenuPrincipal.Text = "&9 - Menu Principal"
        Me.ButtonMenuPrincipal.UseVisualStyleBackColor = True
        '
        'LabelKm
        '
        Me.LabelKm.AutoSize = True
        Me.LabelKm.Location = New System.Drawing.Point(110, 233)
        Me.LabelKm.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelKm.Name = "LabelKm"
        Me.LabelKm.Size = New System.Drawing.Size(98, 25)
        Me.LabelKm.TabIndex = 7
        Me.LabelKm.Text = "Km Atual:"
        Me.LabelKm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKmAtual
        '
        Me.txtKmAtual.Location = New System.Drawing.Point(218, 229)
        Me.txtKmAtual.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.txtKmAtual.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.txtKmAtual.Name = "txtKmAtual"
        Me.txtKmAtual.Size = New System.Drawing.Size(182, 29)
        Me.txtKmAtual.TabIndex = 8
        '
        'OpcaoDigitacao
        '
        Me.OpcaoDigitacao.AutoSize = True
        Me.OpcaoDigitacao.Location = New System.Drawing.Point(442, 79)
        Me.OpcaoDigitacao.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.OpcaoDigitacao.Name = "OpcaoDigitacao"
        Me.OpcaoDigitacao.Size = New System.Drawing.Size(156, 29)
        Me.OpcaoDigitacao.TabIndex = 24
        Me.OpcaoDigitacao.Text = "Digitar Cartão"
        Me.OpcaoDigitacao.UseVisualStyleBackColor = True
        '
        'OpcaoPINPAD
        '
        Me.OpcaoPINPAD.AutoSize = True
        Me.OpcaoPINPAD.Checked = True
        Me.OpcaoPINPAD.Location = New System.Drawing.Point(216, 79)
        Me.OpcaoPINPAD.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.OpcaoPINPAD.Name = "OpcaoPINPAD"
        Me.OpcaoPINPAD.Size = New System.Drawing.Size(202, 29)
        Me.OpcaoPINPAD.TabIndex = 23
        Me.OpcaoPINPAD.TabStop = True
        Me.OpcaoPINPAD.Text = "Ler cartão PINPAD"
        Me.OpcaoPINPAD.UseVisualStyleBackColor = True
        '
        'TextDig
        '
        Me.TextDig.Location = New System.Drawing.Point(218, 122)
        Me.TextDig.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.TextDig.MaxLength = 16
        Me.TextDig.Name = "TextDig"
        Me.TextDig.Size = New System.Drawing.Size(338, 29)
        Me.TextDig.TabIndex = 26
        '
        'LabelDig
        '
        Me.LabelDig.AutoSize = True
        Me.LabelDig.Location = New System.Drawing.Point(37, 127)
        Me.LabelDig.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelDig.Name = "LabelDig"
        Me.LabelDig.Size = New System.Drawing.Size(153, 25)
        Me.LabelDig.TabIndex = 25
        Me.LabelDig.Text = "Cartão Digitado:"
        '
        'ButtonPINPAD
        '
        Me.ButtonPINPAD.Location = New System.Drawing.Point(216, 170)
        Me.ButtonPINPAD.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.ButtonPINPAD.Name = "ButtonPINPAD"
        Me.ButtonPINPAD.Size = New System.Drawing.Size(266, 42)
        Me.ButtonPINPAD.TabIndex = 27
        Me.ButtonPINPAD.Text = "Continuar"
        Me.ButtonPINPAD.UseVisualStyleBackColor = True
        '
        'LabelMsgPinPad
        '
        Me.LabelMsgPinPad.AutoSize = True
        Me.LabelMsgPinPad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMsgPinPad.ForeColor = System.Drawing.Color.Maroon
        Me.LabelMsgPinPad.Location = New System.Drawing.Point(638, 79)
        Me.LabelMsgPinPad.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelMsgPinPad.Name = "LabelMsgPinPad"
        Me.LabelMsgPinPad.Size = New System.Drawing.Size(175, 25)
        Me.LabelMsgPinPad.TabIndex = 29
        Me.LabelMsgPinPad.Text = "LabelMsgPinPad"
        Me.LabelMsgPinPad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelEsperandoSenha
        '
        Me.LabelEsperandoSenha.AutoSize = True
        Me.LabelEsperandoSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEsperandoSenha.ForeColor = System.Drawing.Color.Maroon
        Me.LabelEsperandoSenha.Location = New System.Drawing.Point(284, 817)
        Me.LabelEsperandoSenha.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelEsperandoSenha.Name = "LabelEsperandoSenha"
        Me.LabelEsperandoSenha.Size = New System.Drawing.Size(232, 25)
        Me.LabelEsperandoSenha.TabIndex = 30
        Me.LabelEsperandoSenha.Text = "LabelEsperandoSenha"
        Me.LabelEsperandoSenha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HelpSenha
        '
        Me.HelpSenha.AutoSize = True
        Me.HelpSenha.ForeColor = System.Drawing.Color.DarkCyan
        Me.HelpSenha.Location = New System.Drawing.Point(411, 335)
        Me.HelpSenha.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.HelpSenha.Name = "HelpSenha"
        Me.HelpSenha.Size = New System.Drawing.Size(349, 25)
        Me.HelpSenha.TabIndex = 33
        Me.HelpSenha.Text = "Somente após digitar todos os campos"
        '
        'txtSenha
        '
        Me.txtSenha.Location = New System.Drawing.Point(216, 329)
        Me.txtSenha.Margin = New System.Windows.Forms.Padding(6)
        Me.txtSenha.MaxLength = 6
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenha.Size = New System.Drawing.Size(180, 29)
        Me.txtSenha.TabIndex = 32
        '
        'LabelSenha
        '
        Me.LabelSenha.AutoSize = True
        Me.LabelSenha.Location = New System.Drawing.Point(46, 335)
        Me.LabelSenha.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LabelSenha.Name = "LabelSenha"
        Me.LabelSenha.Size = New System.Drawing.Size(164, 25)
        Me.LabelSenha.TabIndex = 31
        Me.LabelSenha.Text = "Senha Operador:"
        Me.LabelSenha.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormComprasFrotas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1034, 867)
        Me.Controls.Add(Me.HelpSenha)
        Me.Controls.Add(Me.txtSenha)
        Me.Controls.Add(Me.LabelSenha)
        Me.Controls.Add(Me.LabelEsperandoSenha)
        Me.Controls.Add(Me.LabelMsgPinPad)
        Me.Controls.Add(Me.ButtonPINPAD)
        Me.Controls.Add(Me.OpcaoDigitacao)
        Me.Controls.Add(Me.OpcaoPINPAD)
        Me.Controls.Add(Me.TextDig)
        Me.Controls.Add(Me.LabelDig)
        Me.Controls.Add(Me.txtKmAtual)
        Me.Controls.Add(Me.LabelKm)
        Me.Controls.Add(Me.ButtonMenuPrincipal)
        Me.Controls.Add(Me.ButtonComm)
        Me.Controls.Add(Me.GroupBoxProdutos)
        Me.Controls.Add(Me.txtCpfMotorista)
        Me.Controls.Add(Me.LabelCPF)
        Me.Controls.Add(Me.LabelTipoCartao)
        Me.Controls.Add(Me.txtPlaca)
        Me.Controls.Add(Me.LabelPlaca)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Name = "FormComprasFrotas"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RENTETRO Expansiva"
        Me.GroupBoxProdutos.ResumeLayout(False)
        Me.GroupBoxProdutos.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProdutosBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSProdutos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKmAtual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelPlaca As System.Windows.Forms.Label
    Friend WithEvents txtPlaca As System.Windows.Forms.TextBox
    Friend WithEvents LabelTipoCartao As System.Windows.Forms.Label
    Friend WithEvents LabelCPF As System.Windows.Forms.Label
    Friend WithEvents txtCpfMotorista As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GroupBoxProdutos As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonIncluirProduto As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ProdutosBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DSProdutos As LanvoBex.DSProdutos
    Friend WithEvents ButtonExcluirProduto As System.Windows.Forms.Button
    Friend WithEvents ButtonComm As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuPrincipal As System.Windows.Forms.Button
    Friend WithEvents LabelKm As System.Windows.Forms.Label
    Friend WithEvents txtKmAtual As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelValorTotal As System.Windows.Forms.Label
    Friend WithEvents LabelErro As System.Windows.Forms.Label
    Friend WithEvents SequenciaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CodigoDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QtdeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValorUn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValorTotalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OpcaoDigitacao As System.Windows.Forms.RadioButton
    Friend WithEvents OpcaoPINPAD As System.Windows.Forms.RadioButton
    Friend WithEvents TextDig As System.Windows.Forms.TextBox
    Friend WithEvents LabelDig As System.Windows.Forms.Label
    Friend WithEvents ButtonPINPAD As System.Windows.Forms.Button
    Friend WithEvents LabelMsgPinPad As System.Windows.Forms.Label
    Friend WithEvents LabelEsperandoSenha As System.Windows.Forms.Label
    Friend WithEvents HelpSenha As System.Windows.Forms.Label
    Friend WithEvents txtSenha As System.Windows.Forms.TextBox
    Friend WithEvents LabelSenha As System.Windows.Forms.Label
End Class
