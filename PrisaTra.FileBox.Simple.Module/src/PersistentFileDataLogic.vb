Imports System.IO
Imports DevExpress.ExpressApp.DC

''' <summary>
''' The file behaviour of IPersistentFileData: loading stores the name, the size and the bytes; saving writes the
''' same bytes out; Clear empties it; it is empty without content.
''' </summary>
<DomainLogic(GetType(IPersistentFileData))>
Public Class PersistentFileDataLogic
    Public Shared Function Get_IsEmpty(ByVal instance As IPersistentFileData) As Boolean
        Return instance.Content Is Nothing OrElse instance.Content.Length = 0
    End Function

    Public Shared Sub LoadFromStream(ByVal instance As IPersistentFileData, ByVal fileName As String, ByVal stream As Stream)
        Using buffer As New MemoryStream()
            stream.CopyTo(buffer)
            instance.Content = buffer.ToArray()
        End Using
        instance.FileName = fileName
        instance.Size = instance.Content.Length
    End Sub

    Public Shared Sub SaveToStream(ByVal instance As IPersistentFileData, ByVal stream As Stream)
        If instance.Content IsNot Nothing Then stream.Write(instance.Content, 0, instance.Content.Length)
    End Sub

    Public Shared Sub Clear(ByVal instance As IPersistentFileData)
        instance.Content = Nothing
        instance.FileName = String.Empty
        instance.Size = 0
    End Sub
End Class
