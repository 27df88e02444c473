Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports System.IO.Compression
Imports System.Text


Public NotInheritable Class WsGzipFileInfo

	''' <summary>
	''' The private constructor keeps the class from being created; every member is Shared and is
	''' reached through ZipToFile and DeZipToFile.
	''' </summary>
	Private Sub New()

	End Sub

	''' <summary>
	''' One shared generator supplies both the random lengths and the random bytes for every call to
	''' ZipToFile.
	''' </summary>
	Private Shared _Rnd As New Random()


       ''' <summary>
       ''' Random.Next excludes its upper bound, so the length falls between myMinLen and myMaxLen -
       ''' 1. For example, (64, 128) yields 64 to 127 bytes, and the array is sized Len - 1 because
       ''' VB array bounds are inclusive.
       ''' </summary>
       Private Shared Function GetRandBytes(ByVal myMinLen As Integer, ByVal myMaxLen As Integer) As Byte()
           Dim Len As Integer = _Rnd.Next(myMinLen, myMaxLen)
           Dim result As Byte() = New Byte(Len - 1) {}
           _Rnd.NextBytes(result)
           Return result
       End Function

       ''' <summary>
       ''' 压缩文件并添加文件头
       ''' </summary>
       Public Shared Sub ZipToFile(ByVal mySourceFilePath As String, ByVal myPass As String, ByVal myNewFilePath As String)
           Dim GzipTempFilePath As String = Nothing
           Dim FileName As String = Path.GetFileName(mySourceFilePath)

           Dim RgbIV() As Byte = New Byte() {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, &H9, &HA, &HB, &HC, &HD, &HE, &HF, &H10}

           Dim SecRgbKey() As Byte = Nothing
           ' The same derivation runs in DeZipToFile. Decryption only works if both sides pass the
           ' same password, or both pass Nothing.
           SecRgbKey = GetPassWordBytes(myPass)
           ' These 64 to 127 bytes are compressed ahead of the source content. DeZipToFile drops
           ' that many decompressed bytes, using the first field of the IV attribute.
           Dim RandPrefix() As Byte = GetRandBytes(64, 128)
           ' These 64 to 255 bytes are written unencrypted after the header. DeZipToFile skips
           ' them by their length, using the second IV field.
           Dim Secret() As Byte = GetRandBytes(64, 256)

		Try
			GzipTempFilePath = Path.GetTempFileName()

			GzipStreamTemp(mySourceFilePath, RandPrefix, GzipTempFilePath)

			' The span of the compressed file to encrypt is between 102400 and 163839 bytes long.
			' If the compressed file is shorter, the whole file is encrypted and nothing is
			' appended after it.
			Dim CopyLen As Integer = _Rnd.Next(1024 * 100, 1024 * 160)
			' TripleDES padding lengthens the result to the next multiple of 8 bytes. DeZipToFile
			' therefore needs the encrypted length, read from the IV attribute, and not CopyLen.
			Dim Head() As Byte = ReadAndSecDesFileHead(GzipTempFilePath, CopyLen, SecRgbKey, RgbIV) '读取压缩包的头部内容，进行加密

			' DeZipToFile parses this block as UTF-8 XML with a WsFileDOCInfo element whose
			' CheckText and IV attributes it reads.
			Dim NewHead() As Byte = WsGzipFileHeader.GetHeadInfo(FileName, myPass, RandPrefix, Secret, Head)

			' The output file has this layout: a 4-byte length, the header block, the Secret
			' bytes, the encrypted head, and then the compressed bytes from offset CopyLen onward.
			Using WriteStream As New FileStream(myNewFilePath, FileMode.Create, FileAccess.Write, FileShare.Write)
				If True Then
					Dim len As Integer = NewHead.Length
					' The length is written least significant byte first. For example, 300 (0x12C)
					' is written as 2C 01 00 00, which is the order DeZipToFile reassembles.
					WriteStream.WriteByte(CByte(len And &HFF)) : len = len >> 8
					WriteStream.WriteByte(CByte(len And &HFF)) : len = len >> 8
					WriteStream.WriteByte(CByte(len And &HFF)) : len = len >> 8
					WriteStream.WriteByte(CByte(len And &HFF))
				End If
				WriteStream.Write(NewHead, 0, NewHead.Length) '写入加密后的新的头
				WriteStream.Write(Secret, 0, Secret.Length) '写入保密字
				WriteStream.Write(Head, 0, Head.Length) '写入未写入的头部内容
				' The copy starts at CopyLen even when fewer bytes were encrypted, because the
				' overload exits early when the file is not longer than that offset.
				ReadAndWriteToFile(GzipTempFilePath, CopyLen, WriteStream) '将后面节的内容读出写入
			End Using

		Finally
			' Errors from deleting the temp file are swallowed, so they cannot replace an
			' exception raised in the Try body.
			Try
				If Not GzipTempFilePath Is Nothing AndAlso IO.File.Exists(GzipTempFilePath) Then
					File.Delete(GzipTempFilePath)
				End If
			Catch
			End Try
		End Try

	End Sub


       ''' <summary>
       ''' 解压文件并去除文件头
       ''' </summary>
       Public Shared Sub DeZipToFile(ByVal mySourceFilePath As String, ByVal myNewFilePath As String, ByVal myGetPassHandle As DeZipGetPassHandle)
           Dim Head() As Byte
           Dim DecompressionTempFilePath As String = Nothing
           Dim SecRgbKey() As Byte = Nothing

           Dim RgbIV() As Byte = New Byte() {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, &H9, &HA, &HB, &HC, &HD, &HE, &HF, &H10}


           Using ReadStream As New FileStream(mySourceFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)

               '读取文件头
               Dim xDoc As New XmlDocument()

               If True Then
                   Dim headBytes(3) As Byte
                   ReadStream.Read(headBytes, 0, 4)
                   ' This reverses the little-endian prefix written by ZipToFile. For example,
                   ' bytes 2C 01 00 00 give 0x2C + (0x01 << 8) = 300.
                   Dim len As Integer = CInt(headBytes(0)) + (CInt(headBytes(1)) << 8) + (CInt(headBytes(2)) << 16) + (CInt(headBytes(3)) << 24)
                   Dim xml(len - 1) As Byte
                   ' A single Read must return the full header. Any shortfall is treated as an
                   ' invalid file.
                   Dim nLen As Integer = ReadStream.Read(xml, 0, xml.Length)
                   If nLen <> len Then
                       Throw New Exception("文件信息不合法")
                   End If
                   Dim xmlString As String = System.Text.Encoding.UTF8.GetString(xml)
                   xDoc.LoadXml(xmlString)
               End If

               ' If the root element is missing, xEl is Nothing and the GetAttribute call after it
               ' throws.
               Dim xEl As XmlElement = TryCast(xDoc.SelectSingleNode("WsFileDOCInfo"), XmlElement)
               Dim CheckText As String = xEl.GetAttribute("CheckText")

               Dim Password As String = Nothing

               ' When CheckText is empty, no password is requested and Password stays Nothing. The
               ' key then comes entirely from the fixed table in GetPassWordBytes.
               If Not String.IsNullOrEmpty(CheckText) Then

                   If myGetPassHandle Is Nothing Then
                       Throw New Exception("无法校验密码")
                   End If

                   Dim GpArgs As New DeZipGetPassArgs()
                   myGetPassHandle.Invoke(GpArgs)
                   ' A cancelled prompt returns before any output or temp file is created.
                   If GpArgs.Cancel Then Return
                   Password = GpArgs.Password

                   Dim Md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                   ' The password is accepted only if the Base64 of the MD5 of its UTF-8 bytes
                   ' equals CheckText exactly.
                   Dim CheckWdBytes As Byte() = Md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Password))
                   Dim CheckduStr As String = Convert.ToBase64String(CheckWdBytes)
                   If Not (CheckduStr = CheckText) Then
                       Throw New Exception("密码不正确!")
                   End If

               End If

               SecRgbKey = GetPassWordBytes(Password)

               Dim HeadRealLen As Integer = 0 '头部加密数据的实际长度
               Dim RandPrefixLen As Integer = 0 '解压后数据开头随机字节的长度
               Dim SecretLen As Integer = 0 '保密字实际长度

               If True Then
                   Dim IV As String = xEl.GetAttribute("IV")
                   ' IV holds three hex fields of 4, 4 and 8 characters. For example,
                   ' "0048008000019008" gives a prefix of 72, a Secret of 128 and an encrypted
                   ' head of 102408 bytes.
                   RandPrefixLen = Convert.ToInt32(IV.Substring(0, 4), 16)
                   SecretLen = Convert.ToInt32(IV.Substring(4, 4), 16)
                   HeadRealLen = Convert.ToInt32(IV.Substring(8, 8), 16)
               End If

			' The stream is already just past the XML header, so advancing by SecretLen lands on
			' the first encrypted byte.
			ReadStream.Position += SecretLen

               ' The stream ends up exactly after the encrypted head, where the plain compressed
               ' remainder begins.
               Head = ReadAndDeSecDesFileHead(ReadStream, HeadRealLen, SecRgbKey, RgbIV)

               DecompressionTempFilePath = Path.GetTempFileName()

               Try
                   ' The decrypted head followed by the untouched remainder rebuilds the temporary
                   ' compressed file produced by GzipStreamTemp.
                   Using WriteStream As New FileStream(DecompressionTempFilePath, FileMode.Create, FileAccess.Write)
                       WriteStream.Write(Head, 0, Head.Length) '写入解密的头数据
                       ReadAndWriteToFile(ReadStream, WriteStream) '读数据到临时文件
                   End Using

                   If True Then
                       Dim CopyFileReadStart As Integer = RandPrefixLen
                       Using ReadStream2 As New FileStream(DecompressionTempFilePath, FileMode.Open, FileAccess.Read)
                           Using WriteStream As New FileStream(myNewFilePath, FileMode.Create, FileAccess.Write, FileShare.Write)
                               Using Gs As New GZipStream(ReadStream2, CompressionMode.Decompress, True)

                                   Dim bufferlen As Integer = 1024 * 64
                                   Dim buffer(bufferlen - 1) As Byte
                                   While True

                                       Dim ReadLen As Integer = Gs.Read(buffer, 0, bufferlen)
                                       If ReadLen <= 0 Then Exit While

                                       ' This skips the random prefix across however many reads it
                                       ' spans. With a prefix of 100 and a first read of 65536,
                                       ' 65436 bytes are written starting at offset 100. A read of
                                       ' only 50 would instead leave 50 to skip.
                                       If CopyFileReadStart > 0 Then
                                           If ReadLen <= CopyFileReadStart Then
                                               CopyFileReadStart -= ReadLen
                                           Else
                                               WriteStream.Write(buffer, CopyFileReadStart, ReadLen - CopyFileReadStart)
                                               CopyFileReadStart = 0
                                           End If
                                       Else
                                           WriteStream.Write(buffer, 0, ReadLen)
                                       End If

                                   End While
                               End Using
                           End Using
                       End Using
                   End If

               Finally
                   Try
                       If Not DecompressionTempFilePath Is Nothing AndAlso IO.File.Exists(DecompressionTempFilePath) Then
                           File.Delete(DecompressionTempFilePath)
                       End If
                   Catch
                   End Try
               End Try

           End Using


       End Sub


       ''' <summary>
       ''' myHead is compressed before the file content, so it ends up inside the compressed stream
       ''' and not in plain view.
       ''' </summary>
       Private Shared Sub GzipStreamTemp(ByVal mySourceFilePath As String, ByVal myHead As Byte(), ByVal mySaveFileName As String)

           Using ReadStream As FileStream = New FileStream(mySourceFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)

               Using WriteStream As New FileStream(mySaveFileName, FileMode.Create, FileAccess.Write, FileShare.Write)

                   ' The inner Using disposes the GZipStream first, which writes the compression
                   ' trailer. Only then does the outer Using close the file. Because leaveOpen is
                   ' True, that file close is left to WriteStream's own Using.
                   Using Cs As New GZipStream(WriteStream, CompressionMode.Compress, True)

                       If Not myHead Is Nothing AndAlso myHead.Length > 0 Then
                           Cs.Write(myHead, 0, myHead.Length) '先往压缩流中写入需要加密的头文件
                       End If

                       Dim Buffer(1024 * 64 - 1) As Byte
                       Dim SumReadLen As Integer = 0
                       While True
                           Dim ReadLen As Integer = ReadStream.Read(Buffer, 0, Buffer.Length)
                           If ReadLen <= 0 Then Exit While
                           Cs.Write(Buffer, 0, ReadLen)
                           SumReadLen += ReadLen
                       End While

                       Cs.Flush()
                   End Using


               End Using
           End Using

       End Sub


       ''' <summary>
       ''' 字节加密
       ''' </summary>
       Private Shared Function ReadAndSecDesFileHead(ByVal myFilePath As String, ByVal myReadLen As Integer, ByVal myRgbKey As Byte(), ByVal myRgbIV As Byte()) As Byte()
           ' The buffer is sized for the requested length, but only ReadLen bytes are encrypted.
           ' This covers files shorter than myReadLen.
           Dim Buffer(myReadLen - 1) As Byte
           Dim Result As Byte() = Nothing

           Using ReadStream As New FileStream(myFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)

               Dim ReadLen As Integer = ReadStream.Read(Buffer, 0, myReadLen)

               Dim MemStream As New MemoryStream()

               Dim sDes As New TripleDESCryptoServiceProvider()
               Dim dcryptos As New CryptoStream(MemStream, sDes.CreateEncryptor(myRgbKey, myRgbIV), CryptoStreamMode.Write)
               dcryptos.Write(Buffer, 0, ReadLen)
               ' FlushFinalBlock writes the padded last block. Without it, the final partial block
               ' would be missing from MemStream.
               dcryptos.FlushFinalBlock()
               Result = MemStream.ToArray()

           End Using

           Return Result

       End Function

       ''' <summary>
       ''' 字节解密
       ''' </summary>
       Private Shared Function ReadAndDeSecDesFileHead(ByVal mySourFileStream As FileStream, ByVal myReadLen As Integer, ByVal myRgbKey As Byte(), ByVal myRgbIV As Byte()) As Byte()
           Dim Buffer(myReadLen - 1) As Byte
           Dim Result As Byte()

           Dim ReadLen As Integer = mySourFileStream.Read(Buffer, 0, myReadLen)
           ' A short read means the file ends before the length declared in the IV attribute.
           If ReadLen <> myReadLen Then
               Throw New Exception("无法识别的文件头格式")
           End If

           Dim MemStream As New MemoryStream()

           Dim sDes As New TripleDESCryptoServiceProvider()
           Dim decryto As New CryptoStream(MemStream, sDes.CreateDecryptor(myRgbKey, myRgbIV), CryptoStreamMode.Write)
           decryto.Write(Buffer, 0, Buffer.Length)
           ' FlushFinalBlock removes the padding, so Result has the original unencrypted byte
           ' count.
           decryto.FlushFinalBlock()
           Result = MemStream.ToArray()

           Return Result

       End Function


       ''' <summary>
       ''' The result is always a 16-byte key. Up to the first 16 bytes of the password, in the
       ''' default encoding, are each stored as 255 minus the byte. The remaining positions come
       ''' from the fixed table. For example, "abc" gives 9E 9D 9C followed by table entries 3 to
       ''' 15.
       ''' </summary>
       Private Shared Function GetPassWordBytes(ByVal myPass As String) As Byte()
           Dim SecRgbKey(15) As Byte
           Dim ReadRgbKey() As Byte = New Byte() {&H11, &H12, &H13, &H14, &H15, &H16, &H17, &H18, &H19, &H1A, &H1B, &H1C, &H1D, &H1E, &H1F, &H20}

           Dim cou As Integer = 0
           ' With Nothing, cou stays 0 and the whole key is the fixed table.
           If Not (myPass Is Nothing) Then
               Dim passbs() As Byte = System.Text.Encoding.Default.GetBytes(myPass)
               Dim len As Integer = passbs.Length
               If len > 16 Then len = 16

               For i As Integer = 0 To len - 1
                   SecRgbKey(i) = 255 - passbs(i)
               Next
               cou = len
           End If

           For i As Integer = cou To 15
               SecRgbKey(i) = ReadRgbKey(i)
           Next

           Return SecRgbKey

       End Function

       ''' <summary>
       ''' myReadStart is an absolute offset in the file. The method appends nothing when the file
       ''' is not longer than that offset.
       ''' </summary>
       Private Shared Sub ReadAndWriteToFile(ByVal myReadFilePath As String, ByVal myReadStart As Long, ByVal myWriteStream As FileStream)
           Using ReadStream As New FileStream(myReadFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
               If ReadStream.Length <= myReadStart Then Exit Sub
               ReadStream.Position = myReadStart
               ReadAndWriteToFile(ReadStream, myWriteStream)
           End Using
       End Sub

       ''' <summary>
       ''' The copy runs from the stream's current position to its end, so the caller must position
       ''' the stream first.
       ''' </summary>
       Private Shared Sub ReadAndWriteToFile(ByVal myReadStream As FileStream, ByVal myWriteStream As FileStream)
           Dim Buffer(1024 * 128 - 1) As Byte
           While True
               Dim ReadLen As Integer = myReadStream.Read(Buffer, 0, Buffer.Length)
               If ReadLen <= 0 Then Exit While
               myWriteStream.Write(Buffer, 0, ReadLen)
           End While
       End Sub


End Class


   ''' <summary>
   ''' The password handler fills Password, or sets Cancel. DeZipToFile checks Cancel before it uses
   ''' Password.
   ''' </summary>
   Public Class DeZipGetPassArgs
       Public Property Password As String
       Public Property Cancel As Boolean
   End Class
