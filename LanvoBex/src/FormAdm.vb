''' <summary>
''' Configuration screen: edits the settings of LanvoBex.ini and saves them through Configuracoes.
''' </summary>
Public Class FormAdm

    ''' <summary>
    ''' The TamanhosFontes values are point sizes, so the stored setting converts straight to a font
    ''' size; Grande, for example, gives 11 points.
    ''' </summary>
    Private Sub FormAdm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tamanho As Single = Inicia.Configuracoes.TamanhoFonte
        Me.Font = New Font(Me.Font.FontFamily, tamanho, Me.Font.Style, Me.Font.Unit, Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)

        ' Both combos list the enum names, so the selection in VisibleChanged can match ToString
        ' and Save can turn Text back into a value with Enum.Parse.
        ComboTamanhoFonte.Items.AddRange(System.Enum.GetNames(GetType(Inicia.TamanhosFontes)))
        ComboTipoComunicacao.Items.AddRange(System.Enum.GetNames(GetType(Inicia.TiposComunicacao)))
        ' A non-empty pending reply means this screen was opened for an ADM request, so the button
        ' ends the program instead of returning to the menu.
        If My.Comum.IntPos001ARetornar <> "" Then ButtonMenuPrincipal.Text = "&9 - Encerrar"
    End Sub

    Private Sub FormAdm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The fields are refilled on every show, so edits left unsaved are replaced by the values
        ' in Configuracoes; hiding the form changes nothing.
        If Not Me.Visible Then Exit Sub
        With Inicia.Configuracoes
            ComboTamanhoFonte.SelectedItem = .TamanhoFonte.ToString
            ComboTipoComunicacao.SelectedItem = .TipoComunicacao.ToString
            TextEndTCP.Text = .EndTCP
            TextNomeEstabelecimento.Text = .NomeEstabelecimento
            TextCGCEstabelecimento.Text = .CGCEstabelecimento
            NumCodigoNaRede.Value = .CodigoNaRede
            TextLabelOpcao1.Text = .LabelOpcao1
            NumCodigoOpcao1.Value = .CodigoOpcao1
            NumVersaoCriptografiaPinPad.Value = .VersaoCriptografiaPinPad
        End With
        LabelMensagem.Text = ""
    End Sub

    Private Sub ButtonSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvar.Click
        With Inicia.Configuracoes
            ' Enum.Parse throws unless the combo text is one of the names loaded in FormAdm_Load.
            .TamanhoFonte = CType(System.Enum.Parse(GetType(Inicia.TamanhosFontes), ComboTamanhoFonte.Text), Inicia.TamanhosFontes)
            .TipoComunicacao = CType(System.Enum.Parse(GetType(Inicia.TiposComunicacao), ComboTipoComunicacao.Text), Inicia.TiposComunicacao)
            .EndTCP = TextEndTCP.Text
            .NomeEstabelecimento = TextNomeEstabelecimento.Text
            .CGCEstabelecimento = TextCGCEstabelecimento.Text
            .CodigoNaRede = CInt(NumCodigoNaRede.Value)
            .LabelOpcao1 = TextLabelOpcao1.Text
            .CodigoOpcao1 = CInt(NumCodigoOpcao1.Value)
            .VersaoCriptografiaPinPad = CInt(NumVersaoCriptografiaPinPad.Value)
        End With
        ' The values are only assigned to Configuracoes here; saving them to the file is left to
        ' that object.
        Trace.WriteLine("Configuracoes salvas")
        LabelMensagem.Text = "Configurações salvas"
    End Sub

    Private Sub ButtonMenuPrincipal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuPrincipal.Click
        ' With a request pending, leaving ends the program and the reply is written.
        If My.Comum.IntPos001ARetornar <> "" Then
            Application.Exit()
        Else
            FormMenu.Show()
            Me.Hide()
        End If
    End Sub

    Private Sub FormAdm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing this form ends the program, and Shutdown then writes any pending reply.
        Application.Exit()
    End Sub

End Class
