Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Holds the fields of a package's XML header. GetHeadInfo builds the XML as UTF-8 bytes, and
''' ReadHeadInfo parses it back from the start of a file. There it must be preceded by its byte
''' length in four little-endian bytes, a prefix that GetHeadInfo does not add.
''' </summary>
Public Class WsGzipFileHeader
    Public Property OrgFileName() As String
        Get
            Return m_OrgFileName
        End Get
        Set
            m_OrgFileName = Value
        End Set
    End Property
    Private m_OrgFileName As String
    Public Property Desc() As String
        Get
            Return m_Desc
        End Get
        Set
            m_Desc = Value
        End Set
    End Property
    Private m_Desc As String
    ''' <summary>
    ''' Written as the text "1.0" and parsed with the invariant culture, so a comma decimal
    ''' separator in the current culture does not affect it.
    ''' </summary>
    Public Property Ver() As Double
        Get
            Return m_Ver
        End Get
        Set
            m_Ver = Value
        End Set
    End Property
    Private m_Ver As Double
    ''' <summary>
    ''' The Base64 of the MD5 hash of the password's UTF-8 bytes, which is 24 characters for the
    ''' 16-byte hash, or empty when no password was given.
    ''' </summary>
    Public Property CheckText() As String
        Get
            Return m_CheckText
        End Get
        Set
            m_CheckText = Value
        End Set
    End Property
    Private m_CheckText As String
    ''' <summary>
    ''' 用于加密用的随价值长度
    ''' </summary>
    Public Property Rand1Len() As Integer
        Get
            Return m_Rand1Len
        End Get
        Set
            m_Rand1Len = Value
        End Set
    End Property
    Private m_Rand1Len As Integer
    ''' <summary>
    ''' 文本信息的长度
    ''' </summary>
    Public Property Rand2Len() As Integer
        Get
            Return m_Rand2Len
        End Get
        Set
            m_Rand2Len = Value
        End Set
    End Property
    Private m_Rand2Len As Integer
    ''' <summary>
    ''' 文件头的加密密文的长度
    ''' </summary>
    Public Property DesHeaderLen() As Integer
        Get
            Return m_DesHeaderLen
        End Get
        Set
            m_DesHeaderLen = Value
        End Set
    End Property
    Private m_DesHeaderLen As Integer
    ''' <summary>
    ''' 获取头信息  
    ''' 头信息部分,采用Xml格式进行存储
    ''' </summary>
    ''' <param name="myOrgFileName">源文件名</param>
    ''' <param name="myPass">密码</param>
    ''' <param name="myRndText1">随机文本1 </param>
    ''' <param name="myRndText2">随机文本2</param>
    ''' <param name="myFileDesHeader">加密后的文本头</param>
    ''' <returns></returns>
    Public Shared Function GetHeadInfo(ByVal myOrgFileName As String, ByVal myPass As String, ByVal myRndText1 As Byte(), ByVal myRndText2 As Byte(), ByVal myFileDesHeader As Byte()) As Byte()
        ' The If True blocks only scope their locals; the whole header ends up as attributes of
        ' the single root element.
        Dim Xmldoc As XmlDocument = New XmlDocument()
        If True Then
            Dim xmlRoot As XmlElement = Xmldoc.CreateElement("WsFileDOCInfo")
            Xmldoc.AppendChild(xmlRoot)
            xmlRoot.SetAttribute("Desc", "This is a WsFileDoc")
            xmlRoot.SetAttribute("OrgName", myOrgFileName)
            xmlRoot.SetAttribute("Ver", "1.0")
            ''检测字符串
            ''用密码的MD5后的值,其他的方式都可以,无所谓
            If True Then
                If String.IsNullOrEmpty(myPass) Then
                    xmlRoot.SetAttribute("CheckText", "")
                Else
                    Dim myMD5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
                    Dim newBys As Byte() = myMD5.ComputeHash(Encoding.UTF8.GetBytes(myPass))
                    Dim NewPass As String = Convert.ToBase64String(newBys)
                    xmlRoot.SetAttribute("CheckText", NewPass)
                End If
            End If
            ' IV packs the three lengths as upper-case hex of fixed width: 4, 4 and 8 digits.
            ' Lengths 16, 32 and 256 give "0010002000000100". The first two lengths must stay
            ' below 65536; otherwise they widen and shift the fixed positions that ReadHeadInfo
            ' cuts at.
            Dim IVStr As String = ""
            ''随机因子
            If True Then
                Dim myLen1 As Integer = myRndText1.Length
                IVStr &= myLen1.ToString("X4")
                Dim myLen2 As Integer = myRndText2.Length
                IVStr &= myLen2.ToString("X4")
                Dim myLen3 As Integer = myFileDesHeader.Length
                IVStr &= myLen3.ToString("X8")
            End If
            xmlRoot.SetAttribute("IV", IVStr)
        End If
        ' OuterXml has no XML declaration here, and Encoding.UTF8.GetBytes adds no byte order
        ' mark.
        Dim xmlContent As String = Xmldoc.OuterXml
        Dim byteContent As Byte() = Encoding.UTF8.GetBytes(xmlContent)
        Return byteContent

    End Function
    ''' <summary>
    ''' 读取头的信息
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ReadHeadInfo(ByVal mySourceFilePath As String) As WsGzipFileHeader
        Dim FileInfo As WsGzipFileHeader = New WsGzipFileHeader()
        Using fsr As FileStream = New FileStream(mySourceFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim xmlDoc As XmlDocument = New XmlDocument()
            ' With no resolver, LoadXml resolves no external entities or DTDs.
            xmlDoc.XmlResolver = Nothing
            If True Then
                Dim fileInfoDateLen1 As Byte() = New Byte(3) {}
                fsr.Read(fileInfoDateLen1, 0, 4)
                ' The length is little-endian: bytes 44, 1, 0, 0 give 44 + 1×256 = 300.
                Dim fileInfoDateLen As Integer = (CInt(fileInfoDateLen1(0)) + (CInt(fileInfoDateLen1(1)) << 8) + (CInt(fileInfoDateLen1(2)) << 16) + (CInt(fileInfoDateLen1(3)) << 24))
                Dim mybys As Byte() = New Byte(fileInfoDateLen - 1) {}
                Dim len As Integer = fsr.Read(mybys, 0, mybys.Length)
                ' A file shorter than the declared length fails here instead of parsing partial
                ' XML.
                If len <> fileInfoDateLen Then
                    Throw New Exception("文件信息不合法")
                End If
                Dim xmlText As String = Encoding.UTF8.GetString(mybys)
                xmlDoc.LoadXml(xmlText)
            End If
            ' The root element must be WsFileDOCInfo; otherwise xmlRoot is Nothing and the next
            ' line throws.
            Dim xmlRoot As XmlElement = TryCast(xmlDoc.SelectSingleNode("WsFileDOCInfo"), XmlElement)
            FileInfo.CheckText = xmlRoot.GetAttribute("CheckText")
            FileInfo.Desc = xmlRoot.GetAttribute("Desc")
            FileInfo.Ver = Double.Parse(xmlRoot.GetAttribute("Ver"), Globalization.CultureInfo.InvariantCulture)
            FileInfo.OrgFileName = xmlRoot.GetAttribute("OrgName")
            If True Then
                Dim IVStr As String = xmlRoot.GetAttribute("IV")
                ' Cuts IV at the positions GetHeadInfo wrote, so "0010002000000100" gives 16, 32
                ' and 256. With base 16, eight digits are read as a 32-bit two's-complement value.
                FileInfo.Rand1Len = Convert.ToInt32(IVStr.Substring(0, 4), 16)
                FileInfo.Rand2Len = Convert.ToInt32(IVStr.Substring(4, 4), 16)
                FileInfo.DesHeaderLen = Convert.ToInt32(IVStr.Substring(8, 8), 16)
            End If
        End Using
        Return FileInfo
    End Function
End Class
