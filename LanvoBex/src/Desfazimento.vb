Imports tefgp

''' <summary>
''' Undoes at the authorizer the sale that an NCN request names in its field 027.
''' </summary>
Public Module Desfazimento

    ''' <summary>
    ''' Returns "OK" when the authorizer accepts the cancellation, else its reason.
    ''' </summary>
    Public Function ComandoNCN(ByVal prot As ProtocoloGP) As String
        Dim nrAutorizacao As Integer
        Dim comando As String

        If Inicia.Configuracoes.CodigoOpcao1 = 350 Then
            Dim valor As Decimal
            Dim dependente As Integer
            AutorizadorMP.GetStringFinalizacaoMP(prot.GetCampo(27), nrAutorizacao, valor, dependente)
            comando = AutorizadorMP.MontaStringCancelamentoMP(Inicia.Configuracoes.CodigoNaRede, 350, nrAutorizacao, valor, "", dependente, "Desfazimento NCN")
        Else
            Dim cpf As String = ""
            Dim senha As String = ""
            AutorizadorCA.GetStringFinalizacaoCA(prot.GetCampo(27), nrAutorizacao, cpf, senha)
            comando = AutorizadorCA.MontarStringCancelamento(Inicia.Configuracoes.CodigoNaRede, nrAutorizacao, cpf, senha)
        End If

        Dim resposta As FormResultadoComm.RespostaAutorizador = FormResultadoComm.EnviaAoAutorizador(comando)
        If resposta.Status = FormResultadoComm.StatusAutorizador.Aprovado Then Return "OK"
        Return resposta.Mensagem
    End Function

End Module
