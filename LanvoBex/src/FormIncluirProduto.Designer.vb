<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIncluirProduto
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
        Me.LabelCodigo = New System.Windows.Forms.Label
        Me.Codigo = New System.Windows.Forms.NumericUpDown
        Me.LabelQtde = New System.Windows.Forms.Label
        Me.Qtde = New System.Windows.Forms.NumericUpDown
        Me.LabelValorUn = New System.Windows.Forms.Label
        Me.ValorUn = New System.Windows.Forms.NumericUpDown
        Me.LabelValorTotal = New System.Windows.Forms.Label
        Me.ValorTotal = New System.Windows.Forms.NumericUpDown
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelCodigo
        '
        Me.LabelCodigo.Location = New System.Drawing.Point(20, 20)
        Me.LabelCodigo.Name = "LabelCodigo"
        Me.LabelCodigo.Size = New System.Drawing.Size(120, 20)
        Me.LabelCodigo.Text = "Código"
        '
        'Codigo
        '
        Me.Codigo.Location = New System.Drawing.Point(150, 20)
        Me.Codigo.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(150, 20)
        Me.Codigo.TabIndex = 0
        '
        'LabelQtde
        '
        Me.LabelQtde.Location = New System.Drawing.Point(20, 55)
        Me.LabelQtde.Name = "LabelQtde"
        Me.LabelQtde.Size = New System.Drawing.Size(120, 20)
        Me.LabelQtde.Text = "Quantidade"
        '
        'Qtde
        '
        Me.Qtde.DecimalPlaces = 4
        Me.Qtde.Location = New System.Drawing.Point(150, 55)
        Me.Qtde.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.Qtde.Name = "Qtde"
        Me.Qtde.Size = New System.Drawing.Size(150, 20)
        Me.Qtde.TabIndex = 1
        '
        'LabelValorUn
        '
        Me.LabelValorUn.Location = New System.Drawing.Point(20, 90)
        Me.LabelValorUn.Name = "LabelValorUn"
        Me.LabelValorUn.Size = New System.Drawing.Size(120, 20)
        Me.LabelValorUn.Text = "Valor Unitário"
        '
        'ValorUn
        '
        Me.ValorUn.DecimalPlaces = 4
        Me.ValorUn.Location = New System.Drawing.Point(150, 90)
        Me.ValorUn.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.ValorUn.Name = "ValorUn"
        Me.ValorUn.Size = New System.Drawing.Size(150, 20)
        Me.ValorUn.TabIndex = 2
        '
        'LabelValorTotal
        '
        Me.LabelValorTotal.Location = New System.Drawing.Point(20, 125)
        Me.LabelValorTotal.Name = "LabelValorTotal"
        Me.LabelValorTotal.Size = New System.Drawing.Size(120, 20)
        Me.LabelValorTotal.Text = "Valor Total"
        '
        'ValorTotal
        '
        Me.ValorTotal.DecimalPlaces = 2
        Me.ValorTotal.Location = New System.Drawing.Point(150, 125)
        Me.ValorTotal.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.Size = New System.Drawing.Size(150, 20)
        Me.ValorTotal.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(20, 165)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(130, 35)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "&1 - Incluir"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(170, 165)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(130, 35)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "&9 - Cancelar"
        '
        'FormIncluirProduto
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 220)
        Me.Controls.Add(Me.LabelCodigo)
        Me.Controls.Add(Me.Codigo)
        Me.Controls.Add(Me.LabelQtde)
        Me.Controls.Add(Me.Qtde)
        Me.Controls.Add(Me.LabelValorUn)
        Me.Controls.Add(Me.ValorUn)
        Me.Controls.Add(Me.LabelValorTotal)
        Me.Controls.Add(Me.ValorTotal)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormIncluirProduto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Incluir Produto"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelCodigo As System.Windows.Forms.Label
    Friend WithEvents Codigo As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelQtde As System.Windows.Forms.Label
    Friend WithEvents Qtde As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelValorUn As System.Windows.Forms.Label
    Friend WithEvents ValorUn As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelValorTotal As System.Windows.Forms.Label
    Friend WithEvents ValorTotal As System.Windows.Forms.NumericUpDown
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
