<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCancelamento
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelValor = New System.Windows.Forms.Label
        Me.LabelCpfOperador = New System.Windows.Forms.Label
        Me.txtCpfOperador = New System.Windows.Forms.MaskedTextBox
        Me.LabelSenha = New System.Windows.Forms.Label
        Me.txtSenha = New System.Windows.Forms.TextBox
        Me.ProdutosBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DSProdutos = New LanvoBex.DSProdutos
        Me.ButtonComm = New System.Windows.Forms.Button
        Me.ButtonMenuPrincipal = New System.Windows.Forms.Button
        Me.txtNrAutorizacao = New System.Windows.Forms.NumericUpDown
        Me.txtValor = New System.Windows.Forms.NumericUpDown
        Me.HelpSenha = New System.Windows.Forms.Label
        Me.txtCodDep = New System.Windows.Forms.NumericUpDown
        Me.HelpCodDep = New System.Windows.Forms.Label
        Me.LabelCodDep = New System.Windows.Forms.Label
        Me.LabelMotivo = New System.Windows.Forms.Label
        Me.txtMotivo = New System.Windows.Forms.TextBox
        Me.HelpMotivo = New System.Windows.Forms.Label
        CType(Me.ProdutosBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSProdutos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAutorizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodDep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(343, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Este programa é para cancelar transações recentes."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Nr Autorização:"
        '
        'LabelValor
        '
        Me.LabelValor.AutoSize = True
        Me.LabelValor.Location = New System.Drawing.Point(79, 78)
        Me.LabelValor.Name = "LabelValor"
        Me.LabelValor.Size = New System.Drawing.Size(34, 13)
        Me.LabelValor.TabIndex = 3
        Me.LabelValor.Text = "Valor:"
        Me.LabelValor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelCpfOperador
        '
        Me.LabelCpfOperador.AutoSize = True
        Me.LabelCpfOperador.Location = New System.Drawing.Point(36, 134)
        Me.LabelCpfOperador.Name = "LabelCpfOperador"
        Me.LabelCpfOperador.Size = New System.Drawing.Size(77, 13)
        Me.LabelCpfOperador.TabIndex = 8
        Me.LabelCpfOperador.Text = "CPF Operador:"
        Me.LabelCpfOperador.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCpfOperador
        '
        Me.txtCpfOperador.Location = New System.Drawing.Point(118, 127)
        Me.txtCpfOperador.Mask = "999 999 999 - 99"
        Me.txtCpfOperador.Name = "txtCpfOperador"
        Me.txtCpfOperador.Size = New System.Drawing.Size(100, 20)
        Me.txtCpfOperador.TabIndex = 9
        '
        'LabelSenha
        '
        Me.LabelSenha.AutoSize = True
        Me.LabelSenha.Location = New System.Drawing.Point(25, 157)
        Me.LabelSenha.Name = "LabelSenha"
        Me.LabelSenha.Size = New System.Drawing.Size(88, 13)
        Me.LabelSenha.TabIndex = 10
        Me.LabelSenha.Text = "Senha Operador:"
        Me.LabelSenha.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSenha
        '
        Me.txtSenha.Location = New System.Drawing.Point(118, 154)
        Me.txtSenha.MaxLength = 6
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenha.Size = New System.Drawing.Size(100, 20)
        Me.txtSenha.TabIndex = 11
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
        'ButtonComm
        '
        Me.ButtonComm.AutoSize = True
        Me.ButtonComm.Location = New System.Drawing.Point(16, 265)
        Me.ButtonComm.Margin = New System.Windows.Forms.Padding(7)
        Me.ButtonComm.Name = "ButtonComm"
        Me.ButtonComm.Size = New System.Drawing.Size(135, 35)
        Me.ButtonComm.TabIndex = 16
        Me.ButtonComm.Text = "&2 - Comunicar e Autorizar"
        Me.ButtonComm.UseVisualStyleBackColor = True
        '
        'ButtonMenuPrincipal
        '
        Me.ButtonMenuPrincipal.AutoSize = True
        Me.ButtonMenuPrincipal.Location = New System.Drawing.Point(428, 265)
        Me.ButtonMenuPrincipal.Margin = New System.Windows.Forms.Padding(7)
        Me.ButtonMenuPrincipal.Name = "ButtonMenuPrincipal"
        Me.ButtonMenuPrincipal.Size = New System.Drawing.Size(120, 35)
        Me.ButtonMenuPrincipal.TabIndex = 17
        Me.ButtonMenuPrincipal.Text = "&9 - Menu Principal"
        Me.ButtonMenuPrincipal.UseVisualStyleBackColor = True
        '
        'txtNrAutorizacao
        '
        Me.txtNrAutorizacao.Location = New System.Drawing.Point(119, 45)
        Me.txtNrAutorizacao.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.txtNrAutorizacao.Name = "txtNrAutorizacao"
        Me.txtNrAutorizacao.Size = New System.Drawing.Size(99, 20)
        Me.txtNrAutorizacao.TabIndex = 2
        '
        'txtValor
        '
        Me.txtValor.DecimalPlaces = 2
        Me.txtValor.Location = New System.Drawing.Point(119, 71)
        Me.txtValor.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(99, 20)
        Me.txtValor.TabIndex = 4
        '
        'HelpSenha
        '
        Me.HelpSenha.AutoSize = True
        Me.HelpSenha.ForeColor = System.Drawing.Color.DarkCyan
        Me.HelpSenha.Location = New System.Drawing.Point(224, 157)
        Me.HelpSenha.Name = "HelpSenha"
        Me.HelpSenha.Size = New System.Drawing.Size(248, 13)
        Me.HelpSenha.TabIndex = 12
        Me.HelpSenha.Text = "Somente operadores cadastrados podem cancelar."
        '
        'txtCodDep
        '
        Me.txtCodDep.Location = New System.Drawing.Point(119, 97)
        Me.txtCodDep.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtCodDep.Name = "txtCodDep"
        Me.txtCodDep.Size = New System.Drawing.Size(120, 20)
        Me.txtCodDep.TabIndex = 6
        '
        'HelpCodDep
        '
        Me.HelpCodDep.AutoSize = True
        Me.HelpCodDep.ForeColor = System.Drawing.Color.DarkCyan
        Me.HelpCodDep.Location = New System.Drawing.Point(255, 104)
        Me.HelpCodDep.Name = "HelpCodDep"
        Me.HelpCodDep.Size = New System.Drawing.Size(103, 13)
        Me.HelpCodDep.TabIndex = 7
        Me.HelpCodDep.Text = "Se for titular, deixe 0"
        '
        'LabelCodDep
        '
        Me.LabelCodDep.AutoSize = True
        Me.LabelCodDep.Location = New System.Drawing.Point(8, 104)
        Me.LabelCodDep.Name = "LabelCodDep"
        Me.LabelCodDep.Size = New System.Drawing.Size(105, 13)
        Me.LabelCodDep.TabIndex = 5
        Me.LabelCodDep.Text = "Código Dependente:"
        '
        'LabelMotivo
        '
        Me.LabelMotivo.AutoSize = True
        Me.LabelMotivo.Location = New System.Drawing.Point(71, 199)
        Me.LabelMotivo.Name = "LabelMotivo"
        Me.LabelMotivo.Size = New System.Drawing.Size(42, 13)
        Me.LabelMotivo.TabIndex = 13
        Me.LabelMotivo.Text = "Motivo:"
        Me.LabelMotivo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMotivo
        '
        Me.txtMotivo.Location = New System.Drawing.Point(118, 196)
        Me.txtMotivo.MaxLength = 250
        Me.txtMotivo.Multiline = True
        Me.txtMotivo.Name = "txtMotivo"
        Me.txtMotivo.Size = New System.Drawing.Size(252, 48)
        Me.txtMotivo.TabIndex = 14
        '
        'HelpMotivo
        '
        Me.HelpMotivo.AutoSize = True
        Me.HelpMotivo.ForeColor = System.Drawing.Color.DarkCyan
        Me.HelpMotivo.Location = New System.Drawing.Point(393, 199)
        Me.HelpMotivo.Name = "HelpMotivo"
        Me.HelpMotivo.Size = New System.Drawing.Size(49, 13)
        Me.HelpMotivo.TabIndex = 15
        Me.HelpMotivo.Text = "Opcional"
        '
        'FormCancelamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(564, 316)
        Me.Controls.Add(Me.HelpMotivo)
        Me.Controls.Add(Me.txtMotivo)
        Me.Controls.Add(Me.LabelMotivo)
        Me.Controls.Add(Me.txtCodDep)
        Me.Controls.Add(Me.HelpCodDep)
        Me.Controls.Add(Me.LabelCodDep)
        Me.Controls.Add(Me.txtValor)
        Me.Controls.Add(Me.txtNrAutorizacao)
        Me.Controls.Add(Me.ButtonMenuPrincipal)
        Me.Controls.Add(Me.ButtonComm)
        Me.Controls.Add(Me.HelpSenha)
        Me.Controls.Add(Me.txtSenha)
        Me.Controls.Add(Me.LabelSenha)
        Me.Controls.Add(Me.txtCpfOperador)
        Me.Controls.Add(Me.LabelCpfOperador)
        Me.Controls.Add(Me.LabelValor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormCancelamento"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RENTETRO Meldeno"
        CType(Me.ProdutosBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSProdutos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAutorizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodDep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelValor As System.Windows.Forms.Label
    Friend WithEvents LabelCpfOperador As System.Windows.Forms.Label
    Friend WithEvents txtCpfOperador As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LabelSenha As System.Windows.Forms.Label
    Friend WithEvents txtSenha As System.Windows.Forms.TextBox
    Friend WithEvents ProdutosBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DSProdutos As LanvoBex.DSProdutos
    Friend WithEvents ButtonComm As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuPrincipal As System.Windows.Forms.Button
    Friend WithEvents txtNrAutorizacao As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtValor As System.Windows.Forms.NumericUpDown
    Friend WithEvents HelpSenha As System.Windows.Forms.Label
    Friend WithEvents txtCodDep As System.Windows.Forms.NumericUpDown
    Friend WithEvents HelpCodDep As System.Windows.Forms.Label
    Friend WithEvents LabelCodDep As System.Windows.Forms.Label
    Friend WithEvents LabelMotivo As System.Windows.Forms.Label
    Friend WithEvents txtMotivo As System.Windows.Forms.TextBox
    Friend WithEvents HelpMotivo As System.Windows.Forms.Label
End Class
