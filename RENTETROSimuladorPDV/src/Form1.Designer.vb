<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.ButtonATV = New System.Windows.Forms.Button
        Me.labelMsg = New System.Windows.Forms.Label
        Me.ButtonCRT = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ValorTotal = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.DocFiscal = New System.Windows.Forms.NumericUpDown
        Me.ButtonConfirmacao = New System.Windows.Forms.Button
        Me.ButtonNaoConfirmacao = New System.Windows.Forms.Button
        Me.ButtonCancelamento = New System.Windows.Forms.Button
        Me.ButtonAdm = New System.Windows.Forms.Button
        Me.ButtonSobre = New System.Windows.Forms.Button
        CType(Me.ValorTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocFiscal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonATV
        '
        Me.ButtonATV.Location = New System.Drawing.Point(15, 304)
        Me.ButtonATV.Name = "ButtonATV"
        Me.ButtonATV.Size = New System.Drawing.Size(235, 23)
        Me.ButtonATV.TabIndex = 0
        Me.ButtonATV.Text = "Simular ATV - Verificar se esta ativo"
        Me.ButtonATV.UseVisualStyleBackColor = True
        '
        'labelMsg
        '
        Me.labelMsg.AutoSize = True
        Me.labelMsg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.labelMsg.Location = New System.Drawing.Point(0, 422)
        Me.labelMsg.Name = "labelMsg"
        Me.labelMsg.Size = New System.Drawing.Size(27, 13)
        Me.labelMsg.TabIndex = 1
        Me.labelMsg.Text = "Msg"
        '
        'ButtonCRT
        '
        Me.ButtonCRT.Location = New System.Drawing.Point(15, 43)
        Me.ButtonCRT.Name = "ButtonCRT"
        Me.ButtonCRT.Size = New System.Drawing.Size(235, 23)
        Me.ButtonCRT.TabIndex = 2
        Me.ButtonCRT.Text = "Simular CRT - Compra via cartão"
        Me.ButtonCRT.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Valor Total = "
        '
        'ValorTotal
        '
        Me.ValorTotal.DecimalPlaces = 4
        Me.ValorTotal.Location = New System.Drawing.Point(88, 72)
        Me.ValorTotal.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.Size = New System.Drawing.Size(157, 20)
        Me.ValorTotal.TabIndex = 5
        Me.ValorTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ValorTotal.ThousandsSeparator = True
        Me.ValorTotal.Value = New Decimal(New Integer() {282, 0, 0, 131072})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Doc Fiscal = "
        '
        'DocFiscal
        '
        Me.DocFiscal.Location = New System.Drawing.Point(87, 98)
        Me.DocFiscal.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.DocFiscal.Name = "DocFiscal"
        Me.DocFiscal.Size = New System.Drawing.Size(157, 20)
        Me.DocFiscal.TabIndex = 7
        Me.DocFiscal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DocFiscal.ThousandsSeparator = True
        Me.DocFiscal.Value = New Decimal(New Integer() {123456, 0, 0, 0})
        '
        'ButtonConfirmacao
        '
        Me.ButtonConfirmacao.Enabled = False
        Me.ButtonConfirmacao.Location = New System.Drawing.Point(15, 124)
        Me.ButtonConfirmacao.Name = "ButtonConfirmacao"
        Me.ButtonConfirmacao.Size = New System.Drawing.Size(235, 23)
        Me.ButtonConfirmacao.TabIndex = 8
        Me.ButtonConfirmacao.Text = "Simular CRT - Confirmação"
        Me.ButtonConfirmacao.UseVisualStyleBackColor = True
        '
        'ButtonNaoConfirmacao
        '
        Me.ButtonNaoConfirmacao.Enabled = False
        Me.ButtonNaoConfirmacao.Location = New System.Drawing.Point(15, 153)
        Me.ButtonNaoConfirmacao.Name = "ButtonNaoConfirmacao"
        Me.ButtonNaoConfirmacao.Size = New System.Drawing.Size(235, 23)
        Me.ButtonNaoConfirmacao.TabIndex = 9
        Me.ButtonNaoConfirmacao.Text = "Simular CRT - Não Confirmação"
        Me.ButtonNaoConfirmacao.UseVisualStyleBackColor = True
        '
        'ButtonCancelamento
        '
        Me.ButtonCancelamento.Enabled = False
        Me.ButtonCancelamento.Location = New System.Drawing.Point(15, 182)
        Me.ButtonCancelamento.Name = "ButtonCancelamento"
        Me.ButtonCancelamento.Size = New System.Drawing.Size(235, 23)
        Me.ButtonCancelamento.TabIndex = 10
        Me.ButtonCancelamento.Text = "Simular CRT - Cancelamento"
        Me.ButtonCancelamento.UseVisualStyleBackColor = True
        '
        'ButtonAdm
        '
        Me.ButtonAdm.Location = New System.Drawing.Point(15, 333)
        Me.ButtonAdm.Name = "ButtonAdm"
        Me.ButtonAdm.Size = New System.Drawing.Size(235, 23)
        Me.ButtonAdm.TabIndex = 11
        Me.ButtonAdm.Text = "Simular Administrativo"
        Me.ButtonAdm.UseVisualStyleBackColor = True
        '
        'ButtonSobre
        '
        Me.ButtonSobre.Location = New System.Drawing.Point(15, 362)
        Me.ButtonSobre.Name = "ButtonSobre"
        Me.ButtonSobre.Size = New System.Drawing.Size(235, 23)
        Me.ButtonSobre.TabIndex = 12
        Me.ButtonSobre.Text = "Sobre este programa"
        Me.ButtonSobre.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 435)
        Me.Controls.Add(Me.ButtonSobre)
        Me.Controls.Add(Me.ButtonAdm)
        Me.Controls.Add(Me.ButtonCancelamento)
        Me.Controls.Add(Me.ButtonNaoConfirmacao)
        Me.Controls.Add(Me.ButtonConfirmacao)
        Me.Controls.Add(Me.DocFiscal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ValorTotal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCRT)
        Me.Controls.Add(Me.labelMsg)
        Me.Controls.Add(Me.ButtonATV)
        Me.Name = "Form1"
        Me.Text = "Simulador / Test de VELMENIA"
        CType(Me.ValorTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocFiscal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonATV As System.Windows.Forms.Button
    Friend WithEvents labelMsg As System.Windows.Forms.Label
    Friend WithEvents ButtonCRT As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ValorTotal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DocFiscal As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonConfirmacao As System.Windows.Forms.Button
    Friend WithEvents ButtonNaoConfirmacao As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelamento As System.Windows.Forms.Button
    Friend WithEvents ButtonAdm As System.Windows.Forms.Button
    Friend WithEvents ButtonSobre As System.Windows.Forms.Button

End Class
