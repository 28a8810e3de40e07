Option Strict On
Imports System.IO
Imports ICSharpCode.SharpZipLib
''' <summary>
''' Call order: CreateZip, then PutInZip or PutInZipByByte any number of times, then FinishZip. A
''' Put before CreateZip or after FinishZip hits a Nothing stream.
''' </summary>
Public Class Zipar
    Dim zipStream As Zip.ZipOutputStream = Nothing
    Public Sub New()
        zipStream = Nothing
    End Sub

    ''' <summary>
    ''' Cria o arquivo Zip
    ''' </summary>
    ''' <param name="pathEFileNameZip">Path e nome do arquivo na extensão ".zip"</param>
    Public Sub CreateZip(ByVal pathEFileNameZip As String)

        ' An existing archive at that path is replaced.
        If System.IO.File.Exists(pathEFileNameZip) Then
            System.IO.File.Delete(pathEFileNameZip)
        End If
        'salva os arquivos para dentro da pasta
        zipStream = New Zip.ZipOutputStream(System.IO.File.Create(pathEFileNameZip))

        zipStream.SetLevel(9)                       '0-9, 9 = melhor comp.
    End Sub


    ''' <summary>
    ''' Coloca o texto dentro do arquivo zipado
    ''' </summary>
    Public Sub PutInZip(ByVal fileName As String, ByVal texto As String)
        Dim buffer() As Byte = conversao.ConvertStringToByteArray(texto)
        Dim entry As New Zip.ZipEntry(fileName)
        entry.DateTime = DateTime.Now
        ' Size and CRC come from the whole buffer before PutNextEntry, so the buffer must hold the
        ' entry's complete content.
        entry.Size = buffer.Length
        Dim crc As New Checksum.Crc32
        crc.Reset()
        crc.Update(buffer)
        entry.Crc = crc.Value
        zipStream.PutNextEntry(entry)
        zipStream.Write(buffer, 0, buffer.Length)

    End Sub


    ''' <summary>
    ''' Coloca os bytes dentro do arquivo zipado
    ''' </summary>
    Public Sub PutInZipByByte(ByVal fileName As String, ByVal texto() As Byte)
        Dim buffer() As Byte = texto
        Dim entry As New Zip.ZipEntry(fileName)
        entry.DateTime = DateTime.Now
        entry.Size = buffer.Length
        Dim crc As New Checksum.Crc32
        crc.Reset()
        crc.Update(buffer)
        entry.Crc = crc.Value
        zipStream.PutNextEntry(entry)
        zipStream.Write(buffer, 0, buffer.Length)

    End Sub

    'Pode mandar fechar o arquivo
    Public Sub FinishZip()
        ' Finish writes the ZIP central directory; without it the archive cannot be opened. Close
        ' also closes the underlying file.
        zipStream.Finish()
        zipStream.Close()
        zipStream = Nothing

    End Sub

End Class
