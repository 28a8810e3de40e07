Imports System.IO

''' <summary>
''' A temporary folder that is the working directory while the test runs.
''' </summary>
Public Class PastaTemporaria
    Implements IDisposable

    Public ReadOnly Info As DirectoryInfo
    Private ReadOnly Anterior As String = Environment.CurrentDirectory

    Public Sub New(ParamArray subpastas As String())
        Info = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "pdv-" & Guid.NewGuid().ToString("N")))
        For Each s In subpastas
            Info.CreateSubdirectory(s)
        Next
        Environment.CurrentDirectory = Info.FullName
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = Anterior
        Info.Delete(True)
    End Sub
End Class
