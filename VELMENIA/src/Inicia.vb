' Holds the single shared C_Configuracoes instance that the other modules read.
Imports tefgp
Public Module Inicia
    Public Configuracoes As New C_Configuracoes
End Module
