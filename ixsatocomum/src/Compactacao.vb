' Compresses a string with GZip and returns it either as Base64 or converted back through
' conversao's byte-to-string routine, and DesCompressString reverses that path. Callers must pass
' the same ModoCodificacao to both calls, since decompression decodes its input according to that
' mode before un-gzipping. ReadBytes drains the decompression stream into one byte array.
Imports System.IO
Imports System.IO.Compression

Public Module Compactacao

    Public Enum ModoCodificacao As Byte
        Binary = 0
        Base64 = 1
    End Enum

    ''' <summary> Compress a string </summary>
    Public Function CompressString(ByVal str As String, ByVal Modo As ModoCodificacao) As String

        Dim bytData() As Byte = conversao.ConvertStringToByteArray(str)
        Dim ms As New MemoryStream()

        ' leaveOpen is True so that gz.Close can flush the gzip footer into ms while ms stays
        ' readable for ToArray, which must come after Close.
        Dim gz As New GZipStream(ms, CompressionMode.Compress, True)

        gz.Write(bytData, 0, bytData.Length)
        gz.Close()

        bytData = ms.ToArray()
        ms.Close()

        Select Case Modo
            Case ModoCodificacao.Base64
                Return Convert.ToBase64String(bytData)
        End Select

        ' Binary mode, and any other mode value, falls through to this conversion.
        Return conversao.ConvertByteArrayToString(bytData)
    End Function

    ''' <summary> DeCompress a string </summary>
    Public Function DesCompressString(ByVal str As String, ByVal Modo As ModoCodificacao) As String

        Dim bytData() As Byte
        Select Case Modo
            Case ModoCodificacao.Base64
                bytData = Convert.FromBase64String(str)
            Case Else
                bytData = conversao.ConvertStringToByteArray(str)
        End Select

        Dim ms As New MemoryStream()
        ms.Write(bytData, 0, bytData.Length)
        ' Rewinds so the decompressor starts reading at the first written byte.
        ms.Position = 0
        Dim gz As New GZipStream(ms, CompressionMode.Decompress, True)

        bytData = ReadBytes(gz)

        gz.Close()
        ms.Close()
        Return conversao.ConvertByteArrayToString(bytData)
    End Function

    'ler um stream retornando um array de bytes
    Private Function ReadBytes(ByVal s As Stream) As Byte()

        Dim data(10000) As Byte
        Dim Size As Integer = 0

        Using write As New MemoryStream

            ' Copies up to 10000 bytes per pass and stops once Read returns 0; that final
            ' zero-length write adds nothing.
            Do
                Size = s.Read(data, 0, 10000)
                write.Write(data, 0, Size)
            Loop While (Size > 0)

            Return write.ToArray
        End Using
    End Function

End Module
