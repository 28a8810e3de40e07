<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormComprasComReceita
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelTipoCartao = New System.Windows.Forms.Label()
        Me.ButtonComm = New System.Windows.Forms.Button()
        Me.ButtonMenuPrincipal = New System.Windows.Forms.Button()
        Me.LabelValorTotal = New System.Windows.Forms.Label()
        Me.LabelErro = New System.Windows.Forms.Label()
        Me.CodDep = New System.Windows.Forms.NumericUpDown()
        Me.LabelDig = New System.Windows.Forms.Label()
        Me.TextDig = New System.Windows.Forms.TextBox()
        Me.LabelPINPAD = New System.Windows.Forms.Label()
        Me.NumParcelas = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OpcaoPINPAD = New System.Windows.Forms.RadioButton()
        Me.OpcaoDigitacao = New System.Windows.Forms.RadioButton()
        Me.ComReceita = New System.Windows.Forms.CheckBox()
        CType(Me.CodDep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label1.Size = New System.Drawing.Size(503, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Este programa é para efetuar a autorização de compras cartão GalleLia"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(67, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Código Dependente:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(120, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Subsídio:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelTipoCartao
        '
        Me.LabelTipoCartao.AutoSize = True
        Me.LabelTipoCartao.ForeColor = System.Drawing.Color.DarkCyan
        Me.LabelTipoCartao.Location = New System.Drawing.Point(324, 70)
        Me.LabelTipoCartao.Name = "LabelTipoCartao"
        Me.LabelTipoCartao.Size = New System.Drawing.Size(103, 13)
        Me.LabelTipoCartao.TabIndex = 4
        Me.LabelTipoCartao.Text = "Se for titular, deixe 0"
        '
        'ButtonComm
        '
        Me.ButtonComm.AutoSize = True
        Me.ButtonComm.Location = New System.Drawing.Point(16, 394)
        Me.ButtonComm.Margin = New System.Windows.Forms.Padding(7)
        Me.ButtonComm.Name = "ButtonComm"
        Me.ButtonComm.Size = New System.Drawing.Size(135, 35)
        Me.ButtonComm.TabIndex = 18
        Me.ButtonComm.Text = "&2 - Continuar"
        Me.ButtonComm.UseVisualStyleBackColor = True
        '
        'ButtonMenuPrincipal
        '
        Me.ButtonMenuPrincipal.AutoSize = True
        Me.ButtonMenuPrincipal.Location = New System.Drawing.Point(432, 394)
        Me.ButtonMenuPrincipal.Margin = New System.Windows.Forms.Padding(7)
        Me.ButtonMenuPrincipal.Name = "ButtonMenuPrincipal"
        Me.ButtonMenuPrincipal.Size = New System.Drawing.Size(120, 35)
        Me.ButtonMenuPrincipal.TabIndex = 19
        Me.ButtonMenuPrincipal.Text = "&9 - Menu Principal"
        Me.ButtonMenuPrincipal.UseVisualStyleBackColor = True
        '
        'LabelValorTotal
        '
        Me.LabelValorTotal.AutoSize = True
        Me.LabelValorTotal.Location = New System.Drawing.Point(111, 261)
        Me.LabelValorTotal.Name = "LabelValorTotal"
        Me.LabelValorTotal.Size = New System.Drawing.Size(61, 13)
        Me.LabelValorTotal.TabIndex = 15
        Me.LabelValorTotal.Text = "Valor Total:"
        Me.LabelValorTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelErro
        '
        Me.LabelErro.AutoSize = True
        Me.LabelErro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelErro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelErro.Location = New System.Drawing.Point(111, 286)
        Me.LabelErro.Name = "LabelErro"
        Me.LabelErro.Size = New System.Drawing.Size(61, 13)
        Me.LabelErro.TabIndex = 16
        Me.LabelErro.Text = "LabelErro"
        Me.LabelErro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CodDep
        '
        Me.CodDep.Location = New System.Drawing.Point(188, 63)
        Me.CodDep.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.CodDep.Name = "CodDep"
        Me.CodDep.Size = New System.Drawing.Size(120, 20)
        Me.CodDep.TabIndex = 3
        '
        'LabelDig
        '
        Me.LabelDig.AutoSize = True
        Me.LabelDig.Location = New System.Drawing.Point(89, 224)
        Me.LabelDig.Name = "LabelDig"
        Me.LabelDig.Size = New System.Drawing.Size(83, 13)
        Me.LabelDig.TabIndex = 13
        Me.LabelDig.Text = "Cartão Digitado:"
        '
        'TextDig
        '
        Me.TextDig.Location = New System.Drawing.Point(188, 221)
        Me.TextDig.MaxLength = 16
        Me.TextDig.Name = "TextDig"
        Me.TextDig.Size = New System.Drawing.Size(186, 20)
        Me.TextDig.TabIndex = 14
        '
        'LabelPINPAD
        '
        Me.LabelPINPAD.AutoSize = True
        Me.LabelPINPAD.ForeColor = System.Drawing.Color.DarkCyan
        Me.LabelPINPAD.Location = New System.Drawing.Point(185, 176)
        Me.LabelPINPAD.Name = "LabelPINPAD"
        Me.LabelPINPAD.Size = New System.Drawing.Size(259, 13)
        Me.LabelPINPAD.TabIndex = 10
        Me.LabelPINPAD.Text = "Pressione Continuar para passar o cartão no PINPAD"
        '
        'NumParcelas
        '
        Me.NumParcelas.Location = New System.Drawing.Point(188, 89)
        Me.NumParcelas.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumParcelas.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumParcelas.Name = "NumParcelas"
        Me.NumParcelas.Size = New System.Drawing.Size(120, 20)
        Me.NumParcelas.TabIndex = 6
        Me.NumParcelas.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(121, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Parcelas:"
        '
        'OpcaoPINPAD
        '
        Me.OpcaoPINPAD.AutoSize = True
        Me.OpcaoPINPAD.Checked = True
        Me.OpcaoPINPAD.Location = New System.Drawing.Point(188, 192)
        Me.OpcaoPINPAD.Name = "OpcaoPINPAD"
        Me.OpcaoPINPAD.Size = New System.Drawing.Size(116, 17)
        Me.OpcaoPINPAD.TabIndex = 11
        Me.OpcaoPINPAD.Text = "Ler cartão PINPAD"
        Me.OpcaoPINPAD.UseVisualStyleBackColor = True
        '
        'OpcaoDigitacao
        '
        Me.OpcaoDigitacao.AutoSize = True
        Me.OpcaoDigitacao.Location = New System.Drawing.Point(310, 192)
        Me.OpcaoDigitacao.Name = "OpcaoDigitacao"
        Me.OpcaoDigitacao.Size = New System.Drawing.Size(89, 17)
        Me.OpcaoDigitacao.TabIndex = 12
        Me.OpcaoDigitacao.Text = "Digitar Cartão"
        Me.OpcaoDigitacao.UseVisualStyleBackColor = True
        '
        'ComReceita
        '
        Me.ComReceita.AutoSize = True
        Me.ComReceita.Location = New System.Drawing.Point(188, 133)
        Me.ComReceita.Name = "ComReceita"
        Me.ComReceita.Size = New System.Drawing.Size(125, 17)
        Me.ComReceita.TabIndex = 8
        Me.ComReceita.Text = "Compra com Receita"
        Me.ComReceita.UseVisualStyleBackColor = True
        '
        'FormComprasComReceita
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(564, 436)
        Me.Controls.Add(Me.ComReceita)
        Me.Controls.Add(Me.OpcaoDigitacao)
        Me.Controls.Add(Me.OpcaoPINPAD)
        Me.Controls.Add(Me.NumParcelas)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LabelPINPAD)
        Me.Controls.Add(Me.TextDig)
        Me.Controls.Add(Me.LabelDig)
        Me.Controls.Add(Me.CodDep)
        Me.Controls.Add(Me.LabelErro)
        Me.Controls.Add(Me.LabelValorTotal)
        Me.Controls.Add(Me.ButtonMenuPrincipal)
        Me.Controls.Add(Me.ButtonComm)
        Me.Controls.Add(Me.LabelTipoCartao)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormComprasComReceita"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RENTETRO Meldeno"
        CType(Me.CodDep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelTipoCartao As System.Windows.Forms.Label
    Friend WithEvents ButtonComm As System.Windows.Forms.Button
    Friend WithEvents ButtonMenuPrincipal As System.Windows.Forms.Button
    Friend WithEvents LabelValorTotal As System.Windows.Forms.Label
    Friend WithEvents LabelErro As System.Windows.Forms.Label
    Friend WithEvents CodDep As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelDig As System.Windows.Forms.Label
    Friend WithEvents TextDig As System.Windows.Forms.TextBox
    Friend WithEvents LabelPINPAD As System.Windows.Forms.Label
    Friend WithEvents NumParcelas As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpcaoPINPAD As System.Windows.Forms.RadioButton
    Friend WithEvents OpcaoDigitacao As System.Windows.Forms.RadioButton
    Friend WithEvents ComReceita As System.Windows.Forms.CheckBox
End Class
