' Main menu that opens the purchase, cancellation, balance and admin forms and hides itself while
' each is open. Button1 chooses between two purchase forms by a configured option code. Activation
' reapplies the configured font size and Button1 label. Closing this form ends the whole
' application.
Option Strict Off
Option Explicit On

Public Class FormMenu
    ''' <summary>
    ''' When True, the Shown handler hides the form and exits the application as soon as it first
    ''' appears.
    ''' </summary>
    Public EncerrarAoIniciar As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only code 350 opens FormComprasComReceita; any other value, zero included, opens
        ' FormComprasFrotas.
        Select Case (Inicia.Configuracoes.CodigoOpcao1)
            Case 350
                ShowFormComprasComReceita()
            Case Else
                ShowFormComprasFrotas()
        End Select
    End Sub

    Friend Sub ShowFormComprasFrotas()
        FormComprasFrotas.Show()
        Me.Hide()
    End Sub

    Friend Sub ShowFormComprasComReceita()
        FormComprasComReceita.Show()
        Me.Hide()
    End Sub

    Private Sub ButtonCancelamento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancelamento.Click
        ShowFormCancelamento()
    End Sub

    Friend Sub ShowFormCancelamento()
        ' Passing Me makes the menu the owner of the cancellation form, unlike the other Show
        ' calls here.
        FormCancelamento.Show(Me)
        Me.Hide()
    End Sub

    Private Sub ButtonConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConsulta.Click
        ShowFormConsulta()
    End Sub

    Friend Sub ShowFormConsulta()
        FormConsultaSaldo.Show()
        Me.Hide()
    End Sub

    Private Sub ButtonAdm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdm.Click
        ShowFormAdm()
    End Sub

    Friend Sub ShowFormAdm()
        Trace.WriteLine("Entrando no menu Admin")
        FormAdm.Show()
        Me.Hide()
    End Sub

    Private Sub ButtonEncerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEncerrar.Click
        Me.Close()
    End Sub

    Private Sub FormMenu_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim newFontSize As Single = Inicia.Configuracoes.TamanhoFonte

        ' The font is rebuilt on every activation with only the size changed, so returning from a
        ' child form picks up a changed TamanhoFonte.
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, newFontSize, Me.Font.Style, Me.Font.Unit, Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)
        ' An empty label keeps Button1's existing text.
        If (Inicia.Configuracoes.LabelOpcao1 <> "") Then
            Me.Button1.Text = Inicia.Configuracoes.LabelOpcao1
        End If
    End Sub

    Private Sub FormMenu_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Child forms only hide the menu, so closing it is what ends the program.
        Application.Exit()
    End Sub

    Private Sub VerificaSeEncerraPrograma()
        Application.Exit()
    End Sub

    Private Sub FormMenu_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If EncerrarAoIniciar Then
            Me.Visible = False
            Application.Exit()
        End If
    End Sub

    Private Sub ButtonSobre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSobre.Click
        ' ShowDialog blocks the menu until the About box closes.
        AboutBox1.ShowDialog()
    End Sub

    Private Sub FormMenu_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' The help key shows the same modal About box.
        AboutBox1.ShowDialog()
    End Sub

End Class
