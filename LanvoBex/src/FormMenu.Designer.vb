<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMenu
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.ButtonCancelamento = New System.Windows.Forms.Button
        Me.ButtonConsulta = New System.Windows.Forms.Button
        Me.ButtonEncerrar = New System.Windows.Forms.Button
        Me.ButtonSobre = New System.Windows.Forms.Button
        Me.ButtonAdm = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(384, 35)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&1 - Compras Cartão Veículo"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ButtonCancelamento
        '
        Me.ButtonCancelamento.AutoSize = True
        Me.ButtonCancelamento.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonCancelamento.Location = New System.Drawing.Point(0, 35)
        Me.ButtonCancelamento.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonCancelamento.Name = "ButtonCancelamento"
        Me.ButtonCancelamento.Size = New System.Drawing.Size(384, 35)
        Me.ButtonCancelamento.TabIndex = 1
        Me.ButtonCancelamento.Text = "&2 - Cancelamento Compras"
        Me.ButtonCancelamento.UseVisualStyleBackColor = True
        '
        'ButtonConsulta
        '
        Me.ButtonConsulta.AutoSize = True
        Me.ButtonConsulta.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonConsulta.Location = New System.Drawing.Point(0, 70)
        Me.ButtonConsulta.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonConsulta.Name = "ButtonConsulta"
        Me.ButtonConsulta.Size = New System.Drawing.Size(384, 35)
        Me.ButtonConsulta.TabIndex = 2
        Me.ButtonConsulta.Text = "&3 - Consulta Saldo"
        Me.ButtonConsulta.UseVisualStyleBackColor = True
        '
        'ButtonEncerrar
        '
        Me.ButtonEncerrar.AutoSize = True
        Me.ButtonEncerrar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonEncerrar.Location = New System.Drawing.Point(0, 329)
        Me.ButtonEncerrar.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonEncerrar.Name = "ButtonEncerrar"
        Me.ButtonEncerrar.Size = New System.Drawing.Size(384, 35)
        Me.ButtonEncerrar.TabIndex = 5
        Me.ButtonEncerrar.Text = "&9 - Encerrar"
        Me.ButtonEncerrar.UseVisualStyleBackColor = True
        '
        'ButtonSobre
        '
        Me.ButtonSobre.AutoSize = True
        Me.ButtonSobre.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonSobre.Location = New System.Drawing.Point(0, 294)
        Me.ButtonSobre.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonSobre.Name = "ButtonSobre"
        Me.ButtonSobre.Size = New System.Drawing.Size(384, 35)
        Me.ButtonSobre.TabIndex = 4
        Me.ButtonSobre.Text = "&8 - Sobre este programa"
        Me.ButtonSobre.UseVisualStyleBackColor = True
        '
        'ButtonAdm
        '
        Me.ButtonAdm.AutoSize = True
        Me.ButtonAdm.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonAdm.Location = New System.Drawing.Point(0, 105)
        Me.ButtonAdm.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonAdm.Name = "ButtonAdm"
        Me.ButtonAdm.Size = New System.Drawing.Size(384, 35)
        Me.ButtonAdm.TabIndex = 3
        Me.ButtonAdm.Text = "&4 - Administração"
        Me.ButtonAdm.UseVisualStyleBackColor = True
        '
        'FormMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 364)
        Me.Controls.Add(Me.ButtonAdm)
        Me.Controls.Add(Me.ButtonSobre)
        Me.Controls.Add(Me.ButtonEncerrar)
        Me.Controls.Add(Me.ButtonConsulta)
        Me.Controls.Add(Me.ButtonCancelamento)
        Me.Controls.Add(Me.Button1)
        Me.HelpButton = True
        Me.Name = "FormMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RENTETRO IP - Rede Expansiva"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelamento As System.Windows.Forms.Button
    Friend WithEvents ButtonConsulta As System.Windows.Forms.Button
    Friend WithEvents ButtonEncerrar As System.Windows.Forms.Button
    Friend WithEvents ButtonSobre As System.Windows.Forms.Button
    Friend WithEvents ButtonAdm As System.Windows.Forms.Button
End Class
