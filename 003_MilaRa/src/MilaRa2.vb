Imports System.Text.RegularExpressions

''' <summary>
''' Format checks of text that the input controls validate: e-mail address, telephone number, Chinese
''' resident ID card number, IPv4 address, postal code, URL, file path and folder path. Each checks the
''' form of the text only (a path need not exist).
''' </summary>
Public Module MilaRa2

    '路径中不允许出现的字符
    Private Const psBadPathChars As String = "[^\\/:*?""<>|\r\n]"

    '函数功能：检测文本是否匹配正则表达式，出错时显示或记录错误并返回False
    Private Function IsMatch(ByVal sText As String, ByVal sPattern As String, ByVal sFunctionName As String, ByVal bShowException As Boolean) As Boolean
        Try
            ' A Nothing text fails at once, since Regex.IsMatch would throw on it; any other
            ' exception is caught below, so no check here throws.
            If sText Is Nothing Then Return False
            Return Regex.IsMatch(sText, sPattern)
        Catch ex As Exception
            poEx.Show(ex, sFunctionName, "检测文本格式时出错", sText, bShowException, True)
            Return False
        End Try
    End Function

    '电子邮件地址，如 name@mail.example.com
    Public Function IsMailAddress(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' The domain needs at least one dot, so name@localhost fails.
        Return IsMatch(sText, "^[\w.+-]+@[A-Za-z0-9-]+(\.[A-Za-z0-9-]+)+$", "IsMailAddress", bShowException)
    End Function

    '电话号码：手机号(可带+86)，或带区号、分机号的固定电话，如 010-12345678-123
    Public Function IsTelephone(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Mobile: optional +86, then 1, a digit 3 to 9 and nine more digits. Landline: an optional
        ' area code of 0 plus two or three digits, either in parentheses or before an optional
        ' hyphen, then seven or eight digits not starting with 0, then an optional extension;
        ' (0755)1234567 passes.
        Return IsMatch(sText, "^((\+?86[- ]?)?1[3-9]\d{9}|(\(0\d{2,3}\)|0\d{2,3}-?)?[1-9]\d{6,7}(-\d{1,6})?)$", "IsTelephone", bShowException)
    End Function

    '居民身份证号码：15位数字，或17位数字加校验位(数字或X)；出生日期须有效，18位须校验正确
    Public Function IsIDCardNo(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            Dim sBirth As String
            ' A Nothing sText fails both patterns and reaches Return False before any Substring.
            ' The 15-digit form holds a two-digit year at index 6: 850312 there gives 19850312.
            If IsMatch(sText, "^\d{15}$", "IsIDCardNo", bShowException) Then
                sBirth = "19" & sText.Substring(6, 6)
            ElseIf IsMatch(sText, "^\d{17}[\dXx]$", "IsIDCardNo", bShowException) Then
                sBirth = sText.Substring(6, 8)
                ' Each of the first 17 digits is multiplied by its weight and the products are
                ' summed. The sum Mod 11 indexes "10X98765432": a sum of 13 gives index 2, so the
                ' last character must be X (x also passes through ToUpper).
                Dim aiWeight() As Integer = {7, 9, 10, 5, 8, 4, 2, 1, 6, 3, 7, 9, 10, 5, 8, 4, 2}
                Dim iSum As Integer = 0
                For i As Integer = 0 To 16
                    iSum += CInt(sText.Substring(i, 1)) * aiWeight(i)
                Next
                If "10X98765432".Substring(iSum Mod 11, 1) <> sText.Substring(17, 1).ToUpper Then Return False
            Else
                Return False
            End If
            Dim dtBirth As DateTime
            ' Only a real calendar date passes, so 19850230 fails.
            Return DateTime.TryParseExact(sBirth, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtBirth)
        Catch ex As Exception
            poEx.Show(ex, "IsIDCardNo", "检测身份证号码时出错", sText, bShowException, True)
            Return False
        End Try
    End Function

    'IPv4地址，如 192.168.0.1
    Public Function IsIpAddress(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' [1-9]?\d covers 0 to 99 with no leading zero, so 256 and 01 both fail.
        Return IsMatch(sText, "^((25[0-5]|2[0-4]\d|1\d\d|[1-9]?\d)\.){3}(25[0-5]|2[0-4]\d|1\d\d|[1-9]?\d)$", "IsIpAddress", bShowException)
    End Function

    '邮政编码：6位数字
    Public Function IsPostalCode(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        Return IsMatch(sText, "^\d{6}$", "IsPostalCode", bShowException)
    End Function

    '网址：http、https或ftp开头，带主机名
    Public Function IsUrl(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' The port is checked by digit count only, 1 to 5 digits.
        Return IsMatch(sText, "^(https?|ftp)://[A-Za-z0-9-]+(\.[A-Za-z0-9-]+)*(:\d{1,5})?(/[^\s]*)?$", "IsUrl", bShowException)
    End Function

    '文件路径：盘符、网络共享或相对路径，以文件名结尾，如 D:\Backup\a.txt
    Public Function IsFilePath(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' psBadPathChars matches one character outside the listed set. A trailing separator fails,
        ' since a last name must follow the final separator.
        Return IsMatch(sText, "^([A-Za-z]:[\\/]|\\\\" & psBadPathChars & "+\\|[\\/])?(" & psBadPathChars & "+[\\/])*" & psBadPathChars & "+$", "IsFilePath", bShowException)
    End Function

    '文件夹路径：盘符、网络共享或相对路径，可以分隔符结尾，如 D:\Backup\
    Public Function IsFolderPath(ByVal sText As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' The separator after each segment is optional, so D:, D:\Backup\ and Backup all pass.
        Return IsMatch(sText, "^(([A-Za-z]:[\\/]?|\\\\" & psBadPathChars & "+\\|[\\/])(" & psBadPathChars & "+[\\/]?)*|(" & psBadPathChars & "+[\\/]?)+)$", "IsFolderPath", bShowException)
    End Function

End Module
