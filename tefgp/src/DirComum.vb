' Shared helpers for the request and response folders. Error codes are paired with operator
' messages that are looked up by code. A small exchange file is read into a string, with one retry
' after 200 ms when it is locked, and can be deleted afterwards.
Imports System.IO
Imports System.Threading

Public Module DirComum

       Public Enum Erros
           ArquivoEntradaMuitoGrande = 1
           CanceladoPeloUsuario = 2
           RedeInvalida = 3
           JaExisteOutraTransacaoSendoProcessada = 4
           TransacaoInvalidaOuNaoPreparada = 12
           ErroDeFormato = 30
           TimeOutRede = 68
       End Enum

       ''' <summary>
       ''' Each entry is "code,text"; RetornaDescErro finds an entry by its code prefix.
       ''' </summary>
       Private Desc_Erros As String() = {"1,Arquivo de Entrada IntPos.001 muito grande, favor verificar",
                                       "2,Cancelado Pelo Usuario",
                                       "3,Rede invalida, verifique o nome e o arquivo configuracao",
                                       "4,Já existe outra transação sendo processada, aguarde",
                                       "12,Transação inválida ou não preparada",
                                       "30,Erro de formato no arquivo",
                                       "68,Não houve resposta da Rede no prazo previsto"}

       Friend Function LeArquivo(ByVal file As FileInfo, ByVal deletarAposLer As Boolean) As String
           ' At most 8192 bytes are read; a read that fills all 8192 is treated as an oversized
           ' file.
           Dim bufferByte(8192) As Byte
           'Arquivo pode travar, re-Tenta após 200ms
           Dim stream As FileStream
           Try
               stream = file.OpenRead()
           Catch ioex As IOException
               Thread.Sleep(200)
               stream = file.OpenRead()
           End Try

           Dim qte As Integer = 0
           Try
               qte = stream.Read(bufferByte, 0, 8192)
           Catch ioex As IOException
               Thread.Sleep(200)
               qte = stream.Read(bufferByte, 0, 8192) 'Tenta novamente após 200ms
           Finally
               stream.Close()
           End Try

           ' The delete happens before the size check, so an oversized file is removed and its
           ' content lost.
           If deletarAposLer Then file.Delete()

           If qte >= 8192 Then
               Trace.Write("Arquivo muito grande: " & file.FullName & ", " & qte.ToString)
               Return ""
           End If

           Return System.Text.Encoding.Default.GetString(bufferByte, 0, qte)
       End Function

       Friend Function RetornaDescErro(ByVal erro As Erros) As String
           ' The comma in the key keeps code 1 from matching "12,"; e.g. TimeOutRede gives "68,",
           ' which returns the text after "68,".
           Dim key As String = CInt(erro) & ","

           For Each desc In Desc_Erros
               If desc.StartsWith(key) Then Return desc.Substring(key.Length)
           Next

           ' Returned for any code without an entry in Desc_Erros.
           Return "Condição de erro não preparada"
       End Function


   End Module
