Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Security.Cryptography

Module Mod_Gen
    ''' <summary>
    ''' The three constants are joined in the order 02, 03, 01 to form the character table that both
    ''' the encrypt and decrypt routines index by position, so the order and every character must
    ''' stay the same or strings encrypted earlier will no longer decrypt.
    ''' </summary>
    Private Const psCipherKey As String = psCipherKey_02 & psCipherKey_03 & psCipherKey_01
    Private Const psCipherKey_02 As String = "vn!%fJB$|Yp@7G#4&*O<w,(9W./KuS0c"
    Private Const psCipherKey_01 As String = "2q+[6]\{LE'roUhyN15eAQzTblZtFxM^"
    Private Const psCipherKey_03 As String = ")-ijRaHg? ;>d3D" & Chr(34) & "Im8=_}XCP`~Vk:s"

    Friend psTitle As String = "Qualanix Database Class"
    Friend psModel As String = "CS"

    Friend pbDB_LockDriver As Boolean = False
    Friend psDB_DriverList As String = ""

    '==================================================================================================================
    '说明：判断指定的文件名是否表示一个存在的本地文件
    Friend Function IsLocalFile(ByVal sFile As String) As Boolean
        '调用示例：IsLocalFile(文件名)

        'sFile-文件名
        '返回：如果是本地文件，返回True,否则，返回False

        Dim sDriver As String
        Try
            ' An empty or Nothing name counts as not local, and an existing file is accepted
            ' before any shape check.
            If sFile = "" Then Return False
            If File.Exists(sFile) = True Then Return True
            ' A system without drive letters (Unix) roots local paths at "/".
            If IO.Path.DirectorySeparatorChar = "/"c And sFile.StartsWith("/") Then Return True
            ' Without a drive letter the name is rejected; a name such as "C:\data\a.mdb" passes
            ' because the colon is at index 1 and a backslash follows it, while "C:a.mdb" or a
            ' relative "data\a.mdb" returns False.
            sDriver = sFile.Substring(0, 1).ToUpper
            If sDriver < "A" Or sDriver > "Z" Then Return False
            If sFile.IndexOf(":") = 1 And sFile.IndexOf("\") > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    '==================================================================================================================
    '说明：检验文件名中是否含有非法字符

    '不含非法字符时返回True，对文件是否存在不检验
    '调用示例：CheckFile(文件名)

    'sFile-文件名
    Friend Function CheckFile(ByVal sFile As String) As Boolean
        ' Only the wildcard, redirection and quote characters are rejected; colons and backslashes
        ' are allowed so that full paths still pass.
        If IsIncludeAnyChars(sFile, "*?<>|" & Chr(34)) = True Then Return False
        Return True
    End Function


    '==================================================================================================================
    '说明：检查指定的字符串中是否包含指定字符中的任一字符
    Friend Function IsIncludeAnyChars(ByVal sStr As String, ByVal sIncludeStr As String, _
        Optional ByVal bShowException As Boolean = False) As Boolean
        '字符串中包含特殊字符时返回True,否则，返回False

        '调用示例：IsIncludeAnyChars(字符串,指定的所有字符)

        'sStr-字符串
        'sIncludeStr-指定字符
        Dim iCount As Integer

        Try
            ' An empty source or an empty character set returns False, so an empty set never
            ' matches anything.
            If sStr = "" Or sIncludeStr = "" Then Return False
            For iCount = 0 To sIncludeStr.Length - 1
                ' Each candidate character is searched for on its own and the first hit ends the
                ' loop; for example, "a?b" against "*?" returns True on the second candidate.
                If sStr.IndexOf(sIncludeStr.Substring(iCount, 1), 0) >= 0 Then Return True
            Next
            Return False
        Catch ex As Exception
            ' Any error is reported through poEx and the method still returns False, so callers
            ' cannot tell an error from "no match".
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "检测字符串中是否包含指定字符中的任一字符时出错", "", bShowException, True)
            Return False
        End Try
    End Function

    '==================================================================================================================
    '说明：格式化XML文件路径
    Public Function FmtPathOfXmlFile(ByVal sXmlFile As String, Optional ByVal bShowException As Boolean = False) As String
        Dim sTempFile As String
        ' The return value is preset to the input so that any early exit without a Return still
        ' gives back the name unchanged.
        FmtPathOfXmlFile = sXmlFile

        Try
            'Pro 2.8 改
            If sXmlFile.Trim = "" Then Return ""

            ' The cases are tested in order and the first match wins, so an existing file is
            ' formatted as is before any guessing about relative paths.
            If File.Exists(sXmlFile) = True Then
                Return poEx.FmtPath(sXmlFile, "\\", False)
            End If

            ' A colon followed later by a backslash is taken as an absolute local path such as
            ' "D:\cfg\a.xml".
            If sXmlFile.IndexOf(":") > 0 And sXmlFile.IndexOf("\") > 0 Then
                Return poEx.FmtPath(sXmlFile, "\\", False)
            End If
            ' No colon but a backslash anywhere, as in "cfg\a.xml", is treated as relative to the
            ' application folder and joined with an explicit separator.
            If sXmlFile.IndexOf(":") < 0 And sXmlFile.IndexOf("\") >= 0 Then
                Return poEx.FmtPath(poEx.AppPath() & "\" & sXmlFile, "\\", False)
            End If
            If sXmlFile.IndexOf(":") > 0 And sXmlFile.IndexOf("/") > 0 Then
                Return sXmlFile
            End If
            ' Any other forward slash after the first character is also passed through unchanged.
            If sXmlFile.IndexOf("/") > 0 Then
                Return sXmlFile
            End If

            ' A bare name such as "a.xml" is appended to AppPath without adding a separator and is
            ' used only if that file exists; otherwise the original name is returned.
            sTempFile = poEx.AppPath() & sXmlFile
            If File.Exists(sTempFile) = True Then
                Return poEx.FmtPath(sTempFile, "\\", False)
            End If
            Return sXmlFile
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "格式化XML文件路径时出错", "", bShowException, True)
            Return sXmlFile
        End Try
    End Function

    '==================================================================================================================
    '说明：增加一个子元素到指定XML文件中指定节点处
    Public Function CreateXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, _
        ByVal sValue As String, Optional ByVal bShowException As Boolean = False) As Boolean
        '函数示例
        'CreateXmlElement(XML文件,XPath,元素名称,值[,失败时提示错误?=False])

        Dim xmlDoc As System.Xml.XmlDocument
        Dim xmlRoot As System.Xml.XmlNode
        Dim xmlNode As System.Xml.XmlNode

        CreateXmlElement = False

        Try
            ' The path is normalised first so that relative names resolve the same way in every
            ' XML helper.
            sXmlFile = FmtPathOfXmlFile(sXmlFile, False)

            If File.Exists(sXmlFile) = False Then Return False

            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(sXmlFile)

            ' Only the first node that matches the XPath receives the new child; a query that
            ' matches nothing leaves the file unchanged and returns False.
            xmlRoot = xmlDoc.SelectSingleNode(sXPath)
            If xmlRoot Is Nothing Then Return False

            xmlNode = xmlDoc.CreateElement(sElementName)
            xmlNode.InnerText = sValue
            ' A new element is appended even when a sibling with the same name already exists, so
            ' repeated calls produce duplicates.
            xmlRoot.AppendChild(xmlNode)

            ' Saving rewrites the whole document to the same path.
            xmlDoc.Save(sXmlFile)

            Return True
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "增加一个子元素时出错", "", bShowException, True)
            Return False
        End Try
    End Function

    '==================================================================================================================
    '说明：取XML文件中指定节点处的值
    '示例：GetXmlElement(XML文件,节点路径,默认节点值,"错误时是否提示错误?=False")
    Public Function GetXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, _
        Optional ByVal sDefaultValue As String = "", Optional ByVal bShowException As Boolean = False) As String
        Dim xmlDoc As System.Xml.XmlDocument
        Dim xmlRoot As System.Xml.XmlNode

        Try
            ' The default is returned both when the node is missing and when loading fails,
            ' because this method does not check whether the file exists and relies on the catch
            ' block instead.
            GetXmlElement = sDefaultValue
            sXmlFile = FmtPathOfXmlFile(sXmlFile, False)

            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(sXmlFile)

            xmlRoot = xmlDoc.SelectSingleNode(sXPath)
            If xmlRoot Is Nothing Then
                Return sDefaultValue
            End If

            ' InnerText joins the text of all descendants, so for a node that has children the
            ' result is their concatenated text.
            Return xmlRoot.InnerText.ToString
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "读取XML文件中指定节点的值时出错", "", bShowException, True)
            Return sDefaultValue
        End Try
    End Function

    '==================================================================================================================
    '说明：保存信息到XML文件中，与参数文件及多语言有关
    '示例：SetXmlElement(XML文件,节点路径,元素名称[,元素新值,元素不存在时创建它=False],"错误时是否提示错误?=False")
    Public Function SetXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, _
        ByVal sValue As String, Optional ByVal bCreate As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean

        Dim xmlDoc As System.Xml.XmlDocument
        Dim xmlRoot As System.Xml.XmlNode
        Dim xmlElement As System.Xml.XmlNode

        SetXmlElement = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile, False)

            '如果文件不存在，返回False
            If File.Exists(sXmlFile) = False Then Return False

            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(sXmlFile)

            xmlRoot = xmlDoc.SelectSingleNode(sXPath)

            ' An empty element name means the node selected by the XPath itself receives the
            ' value.
            If sElementName = "" Then
                If xmlRoot Is Nothing Then Return False
                xmlRoot.InnerText = sValue
                xmlDoc.Save(sXmlFile)
                Return True
            End If

            If xmlRoot Is Nothing Then Return False

            ' The element name is evaluated as an XPath relative to the selected node, so only the
            ' first match is updated.
            xmlElement = xmlRoot.SelectSingleNode(sElementName)
            ' When creation is requested, the work is passed to CreateXmlElement, which reloads
            ' the file from disk; the document loaded here is discarded without being saved.
            If xmlElement Is Nothing And bCreate = True Then
                Return CreateXmlElement(sXmlFile, sXPath, sElementName, sValue, bShowException)
            End If

            ' This point is reached when the element exists, or when it is missing and creation
            ' was not requested, in which case the failure ends in the catch block and the method
            ' returns False.
            xmlElement.InnerText = sValue
            xmlDoc.Save(sXmlFile)
            Return True
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "保存信息到XML文件时出错", "", bShowException, True)
            Return False
        End Try
    End Function

    '==================================================================================================================
    '说明：创建一个 XML 文件
    Public Function CreateXML(ByVal sXmlFile As String, ByVal sContents As String, _
        Optional ByVal bCover As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean

        '创建一个 XML 文件
        Dim txtstream As StreamWriter
        Dim bCreate As Boolean
        Try
            bCreate = True
            'Pro 2.8  改
            sXmlFile = FmtPathOfXmlFile(sXmlFile, False)

            ' An existing file is left untouched unless bCover is set, and the method still
            ' returns True, so True means "the file is there", not "the file was written".
            If File.Exists(sXmlFile) = True And bCover = False Then
                bCreate = False
            End If

            If bCreate = True Then
                ' Opening with append set to False truncates any existing file, and Encoding.UTF8
                ' writes a byte-order mark before the declaration line.
                txtstream = New StreamWriter(sXmlFile, False, Encoding.UTF8)

                'StreamWriter对象不会自动加入标准的xml头部信息，必须自己加入
                txtstream.WriteLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")

                txtstream.WriteLine(sContents)

                'Close函数会自动清空缓存，但不推荐，调用Flush清空缓存，最后关闭
                txtstream.Flush()
                txtstream.Close()
            End If

            ' The caller's content is expected to hold only the elements, because the declaration
            ' has already been written above it.
            Return True
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "创建XML文件时出错", "", bShowException, True)
            Return False
        End Try
    End Function

    '================================================================================================================================
    '说明：字符串加密函数
    Friend Function QualanixEnCrypt1(ByVal sCode As String) As String
        Dim lCount As UInteger '循环所用
        Dim iFirstNo As UInteger  '保存第一位随机数
        Dim iSecondNo As UInteger '保存第二位随机数
        Dim iTemp As UInteger '临时变量
        Dim iKey As UInteger '保存公共密钥
        Dim sChar As String  '保存单个字符
        Dim iChar As UInteger  '保存单个字符的位置
        Dim iRealChar As UInteger '保存改变后单个字符的真实位置

        QualanixEnCrypt1 = ""

        Try
            If sCode = "" Then Return ""

            '取数据的长度
            iKey = psCipherKey.Length
            Dim iLenth As UInteger = sCode.Length

            '取两个随机数(0-9)
            Randomize()
            iFirstNo = Int(Rnd(1) * 10)
            iSecondNo = Int(Rnd(2) * 10)

            ' iTemp is the running offset: it starts as the sum of the two digits and is then
            ' replaced after each character, which chains every character to the previous output.
            iTemp = iFirstNo + iSecondNo

            '不考虑大于255长度的情况
            For lCount = 1 To iLenth

                '取单个字符
                sChar = sCode.Substring(lCount - 1, 1)

                '取字符在字符集中的位置(加1)
                iChar = psCipherKey.IndexOf(sChar) + 1
                If iChar > 0 Then
                    ' For example, with digits 3 and 4 and the table's 5th character at position
                    ' 1, iRealChar = 5 + 1 + 7 = 13, and the character at zero-based index iKey -
                    ' 14 is written.
                    iRealChar = iChar + lCount + iTemp

                    '与字符集长度取余数
                    iRealChar = iRealChar Mod iKey

                    '余数小于零，加上字符集长度
                    If iRealChar < 0 Then
                        iRealChar = iKey + iRealChar
                    End If

                    '根据余数位置取密钥表字符
                    QualanixEnCrypt1 = QualanixEnCrypt1 & psCipherKey.Substring(iKey - iRealChar - 1, 1)
                    ' The next offset equals the one-based table position of the character just
                    ' written, which is exactly what the decrypt routine recovers from the
                    ' ciphertext.
                    iTemp = iKey - iRealChar
                Else
                    '密钥中没有找到此字符则按原字符处理
                    QualanixEnCrypt1 = QualanixEnCrypt1 & sChar
                    ' A character that is not in the table is copied unchanged and resets the
                    ' offset to its position, a rule the decrypt routine mirrors.
                    iTemp = lCount
                End If
            Next

            ' The output is the first digit, then the body, then the second digit, so it is always
            ' two characters longer than the input.
            QualanixEnCrypt1 = iFirstNo & QualanixEnCrypt1 & iSecondNo

        Catch er As Exception
            poEx.Show(er, Reflection.MethodInfo.GetCurrentMethod.Name(), "加密字符串时出错", "", False, False)
            Return ""
        End Try
    End Function

    '================================================================================================================================
    '按字符串规则解密
    Friend Function QualanixDeCrypt1(ByVal sCode As String) As String
        '解密密匙规则，不考虑大于255长度的情况(当AscW,与ChrW配合时作调整),iRealChar = iRealChar Mod iKey
        '得到的数是占大于的(俗称商)，即iRealChar-1 * iKey + X = iRealChar Mod iKey

        Dim lCount As Long '循环所用
        Dim iKey As UInteger '保存公共密钥
        Dim sChar As String  '保存单个字符
        Dim iChar As Long       '保存单个字符的位置
        Dim iRealChar As Long '保存改变后单个字符的真实位置
        Dim sFirstNo As String '保存第一位随机数
        Dim sSecondNo As String '保存第二位随机数
        Dim iTemp As Long
        Dim iLenth As UInteger '字符串长度

        QualanixDeCrypt1 = ""

        Try
            If sCode = "" Then Return ""

            ' The first and last characters must be the digits added by the encrypt routine;
            ' otherwise an empty string is returned.
            sFirstNo = sCode.Substring(0, 1)
            sSecondNo = sCode.Substring(sCode.Length - 1, 1)
            If IsNumeric(sFirstNo) = False Or (IsNumeric(sSecondNo) = False) Then
                Return ""
            End If

            '取数据的长度
            iKey = psCipherKey.Length
            iLenth = sCode.Length


            ' Removing both digits leaves the body; an input of one character makes this Substring
            ' fail, and the catch block returns an empty string.
            sCode = sCode.Substring(1, iLenth - 2)

            '取数据的长度(因为截掉了数字,所以重新取长度)
            iLenth = sCode.Length
            ' The starting offset is rebuilt from the two digits, exactly as the encrypt routine
            ' built it.
            iTemp = CInt(sFirstNo) + CInt(sSecondNo)

            For lCount = 1 To iLenth

                '取单个字符
                sChar = sCode.Substring(lCount - 1, 1)

                '取旧字符在新字符集中的位置(加1)
                iChar = psCipherKey.IndexOf(sChar) + 1
                If iChar > 0 Then
                    ' Because the encrypted character sits at table position iKey - r, where r is
                    ' the encrypt-side remainder, subtracting it from iKey together with the
                    ' offset and position gives back the original position modulo iKey.
                    iRealChar = iKey - iChar - iTemp - lCount

                    '与字符集长度取余数号
                    iRealChar = iRealChar Mod iKey

                    '余数小于零，加上字符集长度
                    If iRealChar < 0 Then
                        ' The variables are Long here, and VB's Mod keeps the sign of a negative
                        ' dividend, so the negative case really happens and is moved back into
                        ' range.
                        iRealChar = iKey + iRealChar
                    End If
                    ' A remainder of 0 stands for the last table character, because positions are
                    ' one-based.
                    If iRealChar = 0 Then iRealChar = iKey

                    '根据余数取相应的密钥表字符
                    QualanixDeCrypt1 = QualanixDeCrypt1 & psCipherKey.Substring(iRealChar - 1, 1)
                    ' The offset becomes the position of the ciphertext character, matching the
                    ' value the encrypt routine stored after writing it.
                    iTemp = iChar
                Else
                    '密钥中没有找到此字符则按原字符处理
                    QualanixDeCrypt1 = QualanixDeCrypt1 & sChar
                    ' Characters that are not in the table pass through unchanged and reset the
                    ' offset to their position, which keeps the chain in step with the encrypt
                    ' routine.
                    iTemp = lCount
                End If
            Next

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "解密字符串时出错", "", False, False)
            Return ""
        End Try
    End Function

    '================================================================================================================================
    '说明：按 DES 算法加密字符串
    Friend Function EnDes(ByVal sStr As String, Optional ByVal bShowException As Boolean = False) As String
        '加密密匙规则，可以用字符串和数字组合表示，如:"JH#$^&*123",传入时要长度为8的倍数。
        Dim iOS As Byte '保存一个字节

        EnDes = ""
        If sStr.Length = 0 Then Return ""

        Try
            Dim slgKey As String
            Dim DES As New DESCryptoServiceProvider
            Dim inputByteArray() As Byte
            Dim memstream As MemoryStream
            Dim cryptstream As CryptoStream
            Dim strB As StringBuilder

            slgKey = "Qualanix.DBA"

            ' The text is converted with the system's default code page, so it decrypts correctly
            ' only where DeDes uses the same code page.
            inputByteArray = Encoding.Default.GetBytes(sStr)
            ' The key and the IV are both the first eight ASCII bytes of the same fixed string, so
            ' a given input always produces the same output.
            DES.Key = ASCIIEncoding.ASCII.GetBytes(slgKey.Substring(0, 8)) 'DES的密钥与向量均为8字节
            DES.IV = ASCIIEncoding.ASCII.GetBytes(slgKey.Substring(0, 8)) 'DES的密钥与向量均为8字节
            memstream = New MemoryStream()
            ' The provider's default CBC mode with PKCS7 padding is used, so the ciphertext is a
            ' whole number of 8-byte blocks; a 3-byte input becomes one block.
            cryptstream = New CryptoStream(memstream, DES.CreateEncryptor(), CryptoStreamMode.Write)
            cryptstream.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock writes the padded last block; reading the memory stream before this
            ' call would miss it.
            cryptstream.FlushFinalBlock()

            strB = New StringBuilder()
            ' Each byte becomes two uppercase hex digits, so one 8-byte block gives 16 characters.
            For Each iOS In memstream.ToArray
                strB.AppendFormat("{0:X2}", iOS)
            Next

            EnDes = strB.ToString

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "DES加密字符串时出错", "", bShowException, False)
            Return ""
        End Try
    End Function

    '================================================================================================================================
    '说明：按 DES 算法解密字符串
    Friend Function DeDes(ByVal sStr As String, Optional ByVal bShowException As Boolean = False) As String
        '加密密匙规则，可以用字符串和数字组合表示，如:"JH#$^&*123",传入时要长度为8的倍数。
        Dim lCount As Integer '循环所用
        Dim iNum As Integer '保存单个十六进制表示数字
        Dim iTotal As Integer

        DeDes = ""
        If sStr.Length = 0 Then Return ""

        Try
            Dim slgKey As String

            Dim DES As New DESCryptoServiceProvider
            Dim inputByteArray() As Byte
            Dim memstream As MemoryStream
            Dim cryptstream As CryptoStream

            slgKey = "Qualanix.DBA"

            ' The hex string is split into pairs, and 32 characters give iTotal = 15, which means
            ' 16 bytes; the "/" here is floating-point division rounded into an Integer.
            iTotal = sStr.Length / 2 - 1
            ReDim inputByteArray(iTotal)
            For lCount = 0 To iTotal
                ' Each pair is parsed as base 16; a character that is not hex throws, and the
                ' method then returns an empty string.
                iNum = Convert.ToInt32(sStr.Substring(lCount * 2, 2), 16)
                inputByteArray(lCount) = CByte(iNum)
            Next
            DES.Key = ASCIIEncoding.ASCII.GetBytes(slgKey.Substring(0, 8)) 'DES的密钥与向量均为8字节
            DES.IV = ASCIIEncoding.ASCII.GetBytes(slgKey.Substring(0, 8)) 'DES的密钥与向量均为8字节
            memstream = New MemoryStream
            ' The same key and IV as in EnDes are used, and a wrong key or damaged padding makes
            ' FlushFinalBlock throw, which the catch block turns into an empty string.
            cryptstream = New CryptoStream(memstream, DES.CreateDecryptor(), CryptoStreamMode.Write)
            cryptstream.Write(inputByteArray, 0, inputByteArray.Length)
            cryptstream.FlushFinalBlock()
            ' The bytes are decoded with the default code page, reversing the conversion used in
            ' EnDes.
            Return Encoding.Default.GetString(memstream.ToArray)

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodInfo.GetCurrentMethod.Name(), "DES解密字符串时出错", "", bShowException, False)
            Return ""
        End Try
    End Function

End Module
