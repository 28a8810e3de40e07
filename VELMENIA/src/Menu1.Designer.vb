<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Menu1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Menu1))
        Me.ButtonEncerrar = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GPUNotify1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuMostrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSobre = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEncerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonEncerrar
        '
        Me.ButtonEncerrar.AutoSize = True
        Me.ButtonEncerrar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonEncerrar.Location = New System.Drawing.Point(0, 329)
        Me.ButtonEncerrar.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonEncerrar.Name = "ButtonEncerrar"
        Me.ButtonEncerrar.Size = New System.Drawing.Size(384, 35)
        Me.ButtonEncerrar.TabIndex = 4
        Me.ButtonEncerrar.Text = "&9 - Encerrar"
        Me.ButtonEncerrar.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(384, 35)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GPUNotify1
        '
        Me.GPUNotify1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.GPUNotify1.BalloonTipText = "Gerenciador Padrão Universal"
        Me.GPUNotify1.BalloonTipTitle = "GPU"
        Me.GPUNotify1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GPUNotify1.Icon = CType(resources.GetObject("GPUNotify1.Icon"), System.Drawing.Icon)
        Me.GPUNotify1.Text = "GPU - Gerenciador Padrão Universal"
        Me.GPUNotify1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuMostrar, Me.MenuSobre, Me.MenuEncerrar})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(184, 70)
        '
        'MenuMostrar
        '
        Me.MenuMostrar.Name = "MenuMostrar"
        Me.MenuMostrar.Size = New System.Drawing.Size(183, 22)
        Me.MenuMostrar.Text = "Mostrar GPU"
        '
        'MenuSobre
        '
        Me.MenuSobre.Name = "MenuSobre"
        Me.MenuSobre.Size = New System.Drawing.Size(183, 22)
        Me.MenuSobre.Text = "Sobre este Programa"
        '
        'MenuEncerrar
        '
        Me.MenuEncerrar.Name = "MenuEncerrar"
        Me.MenuEncerrar.Size = New System.Drawing.Size(183, 22)
        Me.MenuEncerrar.Text = "Encerrar GPU"
        '
        'Button2
        '
        Me.Button2.AutoSize = True
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button2.Location = New System.Drawing.Point(0, 35)
        Me.Button2.Margin = New System.Windows.Forms.Padding(5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(384, 35)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.AutoSize = True
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button3.Location = New System.Drawing.Point(0, 70)
        Me.Button3.Margin = New System.Windows.Forms.Padding(5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(384, 35)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.AutoSize = True
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button4.Location = New System.Drawing.Point(0, 105)
        Me.Button4.Margin = New System.Windows.Forms.Padding(5)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(384, 35)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.AutoSize = True
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button5.Location = New System.Drawing.Point(0, 140)
        Me.Button5.Margin = New System.Windows.Forms.Padding(5)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(384, 35)
        Me.Button5.TabIndex = 9
        Me.Button5.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.AutoSize = True
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button6.Location = New System.Drawing.Point(0, 175)
        Me.Button6.Margin = New System.Windows.Forms.Padding(5)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(384, 35)
        Me.Button6.TabIndex = 10
        Me.Button6.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.AutoSize = True
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button7.Location = New System.Drawing.Point(0, 210)
        Me.Button7.Margin = New System.Windows.Forms.Padding(5)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(384, 35)
        Me.Button7.TabIndex = 11
        Me.Button7.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.AutoSize = True
        Me.Button8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button8.Location = New System.Drawing.Point(0, 245)
        Me.Button8.Margin = New System.Windows.Forms.Padding(5)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(384, 35)
        Me.Button8.TabIndex = 12
        Me.Button8.Text = "&1 - Rede Expansiva - Frotas"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.NotifyFilter = System.IO.NotifyFilters.CreationTime
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'Menu1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 364)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonEncerrar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "Menu1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gerenciador Padrão Universal"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonEncerrar As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GPUNotify1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuMostrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSobre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEncerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher

End Class
