' Reads string settings from the application configuration's appSettings, returning a
' caller-supplied default instead of failing.
Imports System.Configuration

Namespace configuracoes
Public Module configuracao

#Region "Ler configurações do arquivo app.config"
    Private appSettings As System.Configuration.AppSettingsReader = Nothing

    Function GetAppSettings(ByVal key As String, ByVal DefaultValue As String) As String
        ' The reader is created on the first call and reused afterwards.
        If appSettings Is Nothing Then appSettings = New System.Configuration.AppSettingsReader
        Try
            Dim Value As Object = appSettings.GetValue(key, key.GetType)
            If Value Is Nothing Then Return DefaultValue
            Return CStr(Value)
        Catch
            Return DefaultValue
        End Try
    End Function
#End Region
End Module
End Namespace
