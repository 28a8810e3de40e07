<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConsultaSaldo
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonMenuPrincipal = New System.Windows.Forms.Button
        Me.ButtonConsultaSaldo = New System.Windows.Forms.Button
        Me.txtCodigo = New System.Windows.Forms.NumericUpDown
        Me.LabelCodigo = New System.Windows.Forms.Label
        Me.LabelPINPAD = New System.Windows.Forms.Label
        Me.TextDig = New System.Windows.Forms.TextBox
        Me.LabelDig = New System.Windows.Forms.Label
        Me.CheckBoxPINPAD = New System.Windows.Forms.CheckBox
        Me.LabelErro = New System.Windows.Forms.Label
        CType(Me.txtCodigo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label1.Size = New System.Drawing.Size(544, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Este programa é para efetuar a consulta de Saldos e consistências antes da compra" & _
            ""
        '
        'ButtonMenuPrincipal
        '
        Me.ButtonMenuPrincipal.AutoSize = True
        Me.ButtonMenuPrincipal.Location = New System.Drawing.Point(362, 187)
        Me.ButtonMenuPrincipal.Margin = New System.Windows.Forms.Padding(7)
        Me.ButtonMenuPrincipal.Name = "ButtonMenuPrincipal"
        Me.ButtonMenuPrincipal.Size = New System.Drawing.Size(120, 35)
        Me.ButtonMenuPrincipal.TabIndex = 9
        Me.ButtonMenuPrincipal.Text = "&9 - Menu Principal"
        Me.ButtonMenuPrincipal.UseVisualStyleBackColor = True
        '
        'ButtonConsultaSaldo
        '
        Me.ButtonConsultaSaldo.AutoSize = True
        Me.ButtonConsultaSaldo.Location = New System.Drawing.Point(32, 187)
        Me.ButtonConsultaSaldo.Margin = New System.Windows.Forms.Padding(7)
        Me.ButtonConsultaSaldo.Name = "ButtonConsultaSaldo"
        Me.ButtonConsultaSaldo.Size = New System.Drawing.Size(135, 35)
        Me.ButtonConsultaSaldo.TabIndex = 8
        Me.ButtonConsultaSaldo.Text = "&3 - Consulta Saldo"
        Me.ButtonConsultaSaldo.UseVisualStyleBackColor = True
        '
        'txtCodigo
        '
        Me.txtCodigo.Location = New System.Drawing.Point(118, 97)
        Me.txtCodigo.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtCodigo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(120, 20)
        Me.txtCodigo.TabIndex = 6
        Me.txtCodigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCodigo.ThousandsSeparator = True
        Me.txtCodigo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelCodigo
        '
        Me.LabelCodigo.AutoSize = True
        Me.LabelCodigo.Location = New System.Drawing.Point(29, 104)
        Me.LabelCodigo.Name = "LabelCodigo"
        Me.LabelCodigo.Size = New System.Drawing.Size(83, 13)
        Me.LabelCodigo.TabIndex = 5
        Me.LabelCodigo.Text = "Código Produto:"
        Me.LabelCodigo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPINPAD
        '
        Me.LabelPINPAD.AutoSize = True
        Me.LabelPINPAD.ForeColor = System.Drawing.Color.DarkCyan
        Me.LabelPINPAD.Location = New System.Drawing.Point(115, 58)
        Me.LabelPINPAD.Name = "LabelPINPAD"
        Me.LabelPINPAD.Size = New System.Drawing.Size(259, 13)
        Me.LabelPINPAD.TabIndex = 3
        Me.LabelPINPAD.Text = "Pressione Continuar para passar o cartão no PINPAD"
        '
        'TextDig
        '
        Me.TextDig.Location = New System.Drawing.Point(118, 67)
        Me.TextDig.MaxLength = 16
        Me.TextDig.Name = "TextDig"
        Me.TextDig.Size = New System.Drawing.Size(186, 20)
        Me.TextDig.TabIndex = 4
        '
        'LabelDig
        '
        Me.LabelDig.AutoSize = True
        Me.LabelDig.Location = New System.Drawing.Point(29, 71)
        Me.LabelDig.Name = "LabelDig"
        Me.LabelDig.Size = New System.Drawing.Size(83, 13)
        Me.LabelDig.TabIndex = 2
        Me.LabelDig.Text = "Cartão Digitado:"
        '
        'CheckBoxPINPAD
        '
        Me.CheckBoxPINPAD.AutoSize = True
        Me.CheckBoxPINPAD.Checked = True
        Me.CheckBoxPINPAD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxPINPAD.Location = New System.Drawing.Point(118, 38)
        Me.CheckBoxPINPAD.Name = "CheckBoxPINPAD"
        Me.CheckBoxPINPAD.Size = New System.Drawing.Size(186, 17)
        Me.CheckBoxPINPAD.TabIndex = 1
        Me.CheckBoxPINPAD.Text = "Usuário está com cartão em mãos"
        Me.CheckBoxPINPAD.UseVisualStyleBackColor = True
        '
        'LabelErro
        '
        Me.LabelErro.AutoSize = True
        Me.LabelErro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelErro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelErro.Location = New System.Drawing.Point(115, 152)
        Me.LabelErro.Name = "LabelErro"
        Me.LabelErro.Size = New System.Drawing.Size(61, 13)
        Me.LabelErro.TabIndex = 7
        Me.LabelErro.Text = "LabelErro"
        Me.LabelErro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormConsultaSaldo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(564, 262)
        Me.Controls.Add(Me.LabelErro)
        Me.Controls.Add(Me.LabelPINPAD)
        Me.Controls.Add(Me.TextDig)
        Me.Controls.Add(Me.LabelDig)
        Me.Controls.Add(Me.CheckBoxPINPAD)
        Me.Controls.Add(Me.txtCodigo)
        Me.Controls.Add(Me.LabelCodigo)
        Me.Controls.Add(Me.ButtonConsultaSaldo)
        Me.Controls.Add(Me.ButtonMenuPrincipal)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormConsultaSaldo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RENTETRO Meldeno"
        CType(Me.txtCodigo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonMenuPrincipal As System.Windows.Forms.Button
    Friend WithEvents ButtonConsultaSaldo As System.Windows.Forms.Button
    Friend WithEvents txtCodigo As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelCodigo As System.Windows.Forms.Label
    Friend WithEvents LabelPINPAD As System.Windows.Forms.Label
    Friend WithEvents TextDig As System.Windows.Forms.TextBox
    Friend WithEvents LabelDig As System.Windows.Forms.Label
    Friend WithEvents CheckBoxPINPAD As System.Windows.Forms.CheckBox
    Friend WithEvents LabelErro As System.Windows.Forms.Label
End Class
