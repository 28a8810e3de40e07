''' <summary>
''' Wraps the PPSETIS PINPAD calls into one operation that opens the device, can wait for and read a
''' magnetic card track, can collect an encrypted PIN, and reduces the many PP_ status codes to
''' three ErroPINPAD outcomes. SolicitaCartaoEOuSenha is the public entry point; it calls
''' PP_LeCartaoTrilha2 and then PP_RetornaSenha, and each helper hands back a raw PPSETIS code for
''' it to translate. The port is opened once per call and closed in a Finally block after the card
''' and PIN steps.
''' </summary>
Public Module PINPAD

    ''' <summary>
    ''' Callers test only these three values; any device code other than OK, cancel or timeout is
    ''' reported as ErroComunicacaoOuHardware.
    ''' </summary>
    Public Enum ErroPINPAD
        Ok = 0
        ErroComunicacaoOuHardware = 1
        ErroCanceladoOuTimeOut = 2
    End Enum

    Public Function SolicitaCartaoEOuSenha(ByRef trilha2 As String, ByRef senhaCript As String, ByVal LerCartao As Boolean, ByVal ComSenha As Boolean, ByVal valorCompra As Decimal) As ErroPINPAD
        ' Both ByRef outputs are blanked first, so any early return leaves them empty;
        ' FormSolicitarSenhaNovamente treats an empty PIN as a failed entry.
        trilha2 = ""
        senhaCript = ""

        '----------------------------------
        '--------- PP_iOpen ---------------
        '----------------------------------

        Dim result As Short

        result = PPSETIS.PP_iOpen()

        ' Only PP_OK goes on to the Try; every other open result shows a message and returns
        ' before the Try, so these paths do not call PP_iClose.
        Select Case result
            Case PPSETIS.PP_OK

            Case PPSETIS.PP_ALREADYOPEN
                MessageBox.Show("PINPAD Open: Ja aberto")
                Return ErroPINPAD.ErroComunicacaoOuHardware
            Case PPSETIS.PP_PORTERR
                MessageBox.Show("PINPAD Open: Porta Com inexistente ou com erro")
                Return ErroPINPAD.ErroComunicacaoOuHardware
            Case PPSETIS.PP_COMMERR
                MessageBox.Show("PINPAD Open: Erro comunicação na Porta COM")
                Return ErroPINPAD.ErroComunicacaoOuHardware
            Case Else
                MessageBox.Show("PINPAD Open: Erro desconhecido no Open")
                Return ErroPINPAD.ErroComunicacaoOuHardware
        End Select



        ' The Finally runs on every Return inside the Try, so the port is closed after the card
        ' and PIN steps whatever their outcome.
        Try
            '---------------- Ler cartão -----------------
            If LerCartao Then
                ' The card is read before the PIN, so a cancel or timeout here skips PIN entry
                ' altogether.
                result = PP_LeCartaoTrilha2(trilha2)
                Select Case result
                    Case PPSETIS.PP_CANCEL, PPSETIS.PP_TIMEOUT
                        '------- Operador Cancelou ou deu TimeOut --------
                        Return ErroPINPAD.ErroCanceladoOuTimeOut

                    Case PPSETIS.PP_OK

                    Case Else
                        '------- Comm Erro -------
                        Return ErroPINPAD.ErroComunicacaoOuHardware
                End Select
            End If
            '---------------- Ler Senha -----------------
            If ComSenha Then
                ' valorCompra is used both in the prompt text and in the amount field sent with
                ' the PIN request.
                result = PP_RetornaSenha(valorCompra, senhaCript)
                Select Case result
                    Case PPSETIS.PP_CANCEL, PPSETIS.PP_TIMEOUT
                        '------- Operador Cancelou ou deu TimeOut --------
                        Return ErroPINPAD.ErroCanceladoOuTimeOut
                    Case PPSETIS.PP_OK
                    Case Else
                        '------- Comm Erro -------
                        Return ErroPINPAD.ErroComunicacaoOuHardware
                End Select
            End If

        Finally
            '------- Close serial number port devem ficar sempre aqui ---------
            PPSETIS.PP_iClose()
        End Try

        ' Reached only when each requested step returned PP_OK; with both flags False the call
        ' just opens and closes the device.
        Return ErroPINPAD.Ok

    End Function

    Private Function PP_LeCartaoTrilha2(ByRef trilha2 As String) As Short
        trilha2 = ""

        '------- Expor instrução para inserir o cartão ----------
        PPSETIS.PP_iDisplay("Esperando Cartao" & vbCr & "...")

        '------- Esperar inserção ---------------
        Dim result As Short
        Dim iTimeOutSeconds As Short

        iTimeOutSeconds = 20
        ' Waits up to 20 seconds, polling PP_iTestOperadorCancelKey as the cancel test.
        result = PPSETIS.PP_iMagCardWait(iTimeOutSeconds, AddressOf PPSETIS.PP_iTestOperadorCancelKey)
        ' Port and communication errors show a message and then leave through the result check
        ' below; any unlisted code is reported as PP_CANCEL.
        Select Case result
            Case PPSETIS.PP_OK, PPSETIS.PP_CANCEL, PPSETIS.PP_TIMEOUT
                'Ok, segue o código abaixo
            Case PPSETIS.PP_PORTERR, PPSETIS.PP_COMMERR, PPSETIS.PP_NOTOPEN
                MessageBox.Show("PINPAD CardRead: Erro de comunicação: " & result.ToString)
            Case Else
                Return PPSETIS.PP_CANCEL
        End Select

        '------- Exibe a mensagem de Timeout ou cancelado após o termino do wait em si -------
        Select Case result
            Case PPSETIS.PP_TIMEOUT
                PPSETIS.PP_iDisplay("timeout")
            Case PPSETIS.PP_CANCEL
                PPSETIS.PP_iDisplay("cancelado")
        End Select

        '------- Verificar se houve cartão -----------
        If result <> PPSETIS.PP_OK Then Return result


        PPSETIS.PP_iDisplay("")


        '------- Pega a trilha -------

        Const COUNTRACKS As Short = 2

        Dim pDataBuff As String
        Dim iTrack As Short, iBuffSize As Short

        ' A 50-character buffer gives the DLL room to write the track, and iBuffSize passes that
        ' length; on PP_OK the buffer is returned as written.
        pDataBuff = New String("0"c, 50)
        iTrack = COUNTRACKS
        iBuffSize = pDataBuff.Length()
        result = PPSETIS.PP_iMagCardRead(iTrack, iBuffSize, pDataBuff)
        ' Messages are shown here, but the raw result is returned so the caller can map it.
        Select Case result
            Case PPSETIS.PP_OK
                trilha2 = pDataBuff
            Case PPSETIS.PP_MCDATAERR, PPSETIS.PP_INVCALL
                MessageBox.Show("PINPAD CardRead: Dados do cartão não puderam ser lidos")
            Case PPSETIS.PP_PORTERR, PPSETIS.PP_COMMERR, PPSETIS.PP_NOTOPEN
                MessageBox.Show("PINPAD CardRead: Erro de comunicação: " & result.ToString)
            Case Else
                MessageBox.Show("PINPAD CardRead: Dados do cartão não puderam ser lidos")
        End Select

        Return result
    End Function

    Private Function PP_RetornaSenha(ByVal valorTotal As Decimal, ByRef senhaCript As String) As Short
        senhaCript = ""

        '------ Mostra ----------
        PPSETIS.PP_iDisplay("senha...")

        Dim stPINData As PPSETIS.GetPINStruct

        stPINData = New PPSETIS.GetPINStruct() ' NEW essential!

        stPINData.iTimeOut = 30
        ' With a zero amount only the prompt is shown; otherwise the currency-formatted amount,
        ' padding and a carriage return precede it.
        If valorTotal = 0 Then
            stPINData.pszMsg = vbCr & "senha:"
        Else
            stPINData.pszMsg = valorTotal.ToString("c") & "      " & vbCr & "senha:"
        End If
        ' The amount is sent as whole cents: 12.34 becomes "1234", and 0 becomes "0".
        stPINData.pszAmount = (valorTotal * 100).ToString("0")
        stPINData.pszPan = "0123456701234567"
        stPINData.iMasterKey = 9
        ' A VersaoCriptografiaPinPad setting of 2 changes the master key index from 9 to 1.
        If Inicia.Configuracoes.VersaoCriptografiaPinPad = 2 Then
            stPINData.iMasterKey = 1
        End If
        stPINData.pcWorkingKey = "0123456701234567"

        Dim result As Short = PPSETIS.PP_iGetPIN(stPINData)
        Select Case result
            Case PPSETIS.PP_OK
                PPSETIS.PP_iDisplay("")
                ' The encrypted PIN block is copied only on PP_OK; any other result leaves
                ' senhaCript empty, as set at the top of the function.
                senhaCript = stPINData.pcEncPINBlk
            Case PPSETIS.PP_CANCEL
                PPSETIS.PP_iDisplay("cancelado")
            Case PPSETIS.PP_TIMEOUT
                PPSETIS.PP_iDisplay("timeout")
            Case Else
                PPSETIS.PP_iDisplay("erro na digitacao")
        End Select

        Return result

    End Function
End Module
