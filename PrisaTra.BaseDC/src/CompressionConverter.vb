Imports System.IO
Imports System.IO.Compression
Imports DevExpress.Xpo

''' <summary>
''' Stores a byte array gzip-compressed and gives it back as it was.
''' </summary>
Public Class CompressionConverter
    Inherits ValueConverter

    ''' <summary>
    ''' The column holds the gzip output as a binary value, whatever size the original array had.
    ''' </summary>
    Public Overrides ReadOnly Property StorageType As Type
        Get
            Return GetType(Byte())
        End Get
    End Property

    Public Overrides Function ConvertToStorageType(ByVal value As Object) As Object
        Dim bytes As Byte() = TryCast(value, Byte())
        ' Nothing, and any value that is not a byte array, is stored as Nothing.
        If bytes Is Nothing Then Return Nothing
        Using stream As New MemoryStream()
            ' The GZipStream is disposed before ToArray because closing it flushes the last
            ' compressed block and the gzip trailer. Closing it also closes the MemoryStream, and
            ' ToArray still returns that stream's contents afterwards.
            Using zip As New GZipStream(stream, CompressionMode.Compress)
                zip.Write(bytes, 0, bytes.Length)
            End Using
            Return stream.ToArray()
        End Using
    End Function

    Public Overrides Function ConvertFromStorageType(ByVal value As Object) As Object
        Dim bytes As Byte() = TryCast(value, Byte())
        If bytes Is Nothing Then Return Nothing
        Using zip As New GZipStream(New MemoryStream(bytes), CompressionMode.Decompress), result As New MemoryStream()
            ' CopyTo reads the compressed bytes to their end, so result holds the whole original
            ' array.
            zip.CopyTo(result)
            Return result.ToArray()
        End Using
    End Function
End Class
