Imports System.Windows.Forms

''' <summary>
''' Configuracoes is shared by all screens. VerificaArquivoEntrada reads its CodigoOpcao1 to choose
''' the purchase screen.
''' </summary>
Public Module Inicia
    ''' <summary>Configuration object</summary>
    Public Configuracoes As New C_Configuracoes

    ''' <summary>Font sizes</summary>
    Public Enum TamanhosFontes
        ''' <summary>
        ''' Pequeno(8)
        ''' </summary>
        Pequeno = 8
        ''' <summary>
        ''' Normal(9)
        ''' </summary>
        Normal = 9
        ''' <summary>
        ''' Medio(10)
        ''' </summary>
        Medio = 10
        ''' <summary>
        ''' Grande(11)
        ''' </summary>
        Grande = 11
        ''' <summary>
        ''' Enorme(13)
        ''' </summary>
        Enorme = 13
    End Enum
    ''' <summary>Valid Comm</summary>
    Public Enum TiposComunicacao
        ''' <summary>
        ''' Nao Configurado(0)
        ''' </summary>
        NaoConfigurado = 0
        ''' <summary>
        ''' ADSL/Banda Larga(1)
        ''' </summary>
        ADSLBandLarga = 1
    End Enum

End Module
