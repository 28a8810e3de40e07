Imports System.IO

Namespace My
''' <summary>
''' State shared between application startup and shutdown.
''' </summary>
Public Module Comum

    ''' <summary>
    ''' Nome do programa LanvoBex que será executado caso exista uma instalação do mesmo na maquina
    ''' </summary>
    ''' <remarks></remarks>
    Friend NomeProgramaLanvoBex As String = "./LanvoBex.exe"
    ''' <summary>
    ''' Nome do programa GPU que será executado caso exista uma instalação do mesmo na maquina
    ''' </summary>
    ''' <remarks></remarks>
    Friend NomeProgramaGPU As String = "./GPU.EXE"
    ''' <summary>
    ''' Aponta para o processo do GPU
    ''' </summary>
    ''' <remarks></remarks>
    Friend ProcessGPU As System.Diagnostics.Process = Nothing
    ''' <summary>
    ''' Folder the gateway is started from; Nothing when no folder held either program.
    ''' </summary>
    Friend DirInfoRede As DirectoryInfo = Nothing

End Module

End Namespace
