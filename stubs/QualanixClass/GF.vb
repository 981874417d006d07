Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' STAND-IN for the maker's common class library (QualanixClass.GF), which is not in these files and
''' can't be had. Only the members that the project calls, each doing the real work on this machine:
''' DES for stored passwords, MD5, SMTP mail, HTTP GET/POST, registry, drive type and dates. Network
''' drives can't be mapped here: NetUse only reports whether the share path is reachable.
''' IsRegistered is the software's licence check: this stand-in always answers not registered.
''' </summary>
Public Class GF

    Private ReadOnly psTitle As String
    Private ReadOnly poEx As New MilaRa.Handling("GF")

    Public Sub New(ByVal sTitle As String, ByVal sCompany As String, ByVal sAppKey As String, ByVal sVersion As String,
                   ByVal iKeyLength As Integer, ByVal sRegFile As String, ByVal sMemo As String)
        psTitle = sTitle
    End Sub

    ''' <summary>The licence check. There is no key for this stand-in: it is never registered.</summary>
    Public Function IsRegistered() As Boolean
        Return False
    End Function

    Private Function Fail(ByVal ex As Exception, ByVal sName As String, ByVal bShowException As Boolean) As Boolean
        poEx.Show(ex, sName, psTitle, "", bShowException, True)
        Return False
    End Function

    ''' <summary>Maps sDrive to the share sPath; here it only reports whether the share path is reachable.</summary>
    Public Function NetUse(ByVal sDrive As String, ByVal sPath As String, ByVal sUserID As String, ByVal sUserPwd As String,
                           ByVal bPersistent As Boolean, ByVal bInteractive As Boolean, ByVal bDisConnAndReConn As Boolean,
                           ByVal iTimeOut As Integer, ByVal bShowException As Boolean) As Boolean
        Return Directory.Exists(sPath)
    End Function

    ''' <summary>Releases the mapped drive sDrive; nothing is mapped here.</summary>
    Public Function NetUse(ByVal sDrive As String, ByVal iTimeOut As Integer, ByVal bShowException As Boolean) As Boolean
        Return True
    End Function

    ''' <summary>Replaces sFind in sText, matching case only when bMatchCase.</summary>
    Public Function ReplaceEx(ByVal sText As String, ByVal sFind As String, ByVal sReplace As String,
                              ByVal bMatchCase As Boolean, ByVal bShowException As Boolean) As String
        Try
            If String.IsNullOrEmpty(sText) Or String.IsNullOrEmpty(sFind) Then Return sText
            Return Replace(sText, sFind, sReplace, 1, -1, If(bMatchCase, CompareMethod.Binary, CompareMethod.Text))
        Catch ex As Exception
            Fail(ex, "ReplaceEx", bShowException)
            Return sText
        End Try
    End Function

    ''' <summary>The MD5 of a file's content as 32 lower-case hex digits; "" when it can't be read.</summary>
    Public Function FileMD5(ByVal sFile As String, ByVal bShowException As Boolean) As String
        Try
            Using md5 As MD5 = MD5.Create(), fs As FileStream = File.OpenRead(sFile)
                Return BitConverter.ToString(md5.ComputeHash(fs)).Replace("-", "").ToLower
            End Using
        Catch ex As Exception
            Fail(ex, "FileMD5", bShowException)
            Return ""
        End Try
    End Function

    Private Shared Function DesOf(ByVal sKey As String) As DESCryptoServiceProvider
        Dim abKey(7) As Byte
        Dim abText As Byte() = Encoding.UTF8.GetBytes(If(sKey, ""))
        Array.Copy(abText, abKey, Math.Min(8, abText.Length))
        Return New DESCryptoServiceProvider With {.Key = abKey, .IV = abKey}
    End Function

    ''' <summary>DES-encrypts sText with sKey (its first 8 bytes); the result is Base64.</summary>
    Public Function EnDes(ByVal sText As String, ByVal sKey As String, ByVal bShowException As Boolean) As String
        Try
            If String.IsNullOrEmpty(sText) Then Return ""
            Using des As DESCryptoServiceProvider = DesOf(sKey)
                Dim abText As Byte() = Encoding.UTF8.GetBytes(sText)
                Return Convert.ToBase64String(des.CreateEncryptor.TransformFinalBlock(abText, 0, abText.Length))
            End Using
        Catch ex As Exception
            Fail(ex, "EnDes", bShowException)
            Return ""
        End Try
    End Function

    ''' <summary>Reverses EnDes; "" when sText is not such a value.</summary>
    Public Function DeDes(ByVal sText As String, ByVal sKey As String, ByVal bShowException As Boolean) As String
        Try
            If String.IsNullOrEmpty(sText) Then Return ""
            Using des As DESCryptoServiceProvider = DesOf(sKey)
                Dim abText As Byte() = Convert.FromBase64String(sText)
                Return Encoding.UTF8.GetString(des.CreateDecryptor.TransformFinalBlock(abText, 0, abText.Length))
            End Using
        Catch ex As Exception
            Fail(ex, "DeDes", bShowException)
            Return ""
        End Try
    End Function

    Public Function FmtDateTime(ByVal dtDateTime As DateTime, ByVal bAllowNowTime As Boolean, ByVal sResultFmt As String, ByVal bShowException As Boolean) As String
        Return poEx.FmtDateTime(dtDateTime, bAllowNowTime, sResultFmt, bShowException)
    End Function

    ''' <summary>Sends a mail through the SMTP server sHost:iPort, logging in with sAccount when one is given.</summary>
    Public Function SendMail(ByVal sHost As String, ByVal iPort As Integer, ByVal sAccount As String, ByVal sPassword As String,
                             ByVal sFrom As String, ByVal sDisplayName As String, ByVal sTo As String, ByVal sCc As String, ByVal sBcc As String,
                             ByVal sSubject As String, ByVal sBody As String, ByVal sAttachments As String, ByVal iCodePage As Integer,
                             ByVal iPriority As Integer, ByVal bIsBodyHtml As Boolean, ByVal bEnableSsl As Boolean, ByVal bReadReceipt As Boolean,
                             ByVal bDeliveryReceipt As Boolean, ByVal bWait As Boolean, ByVal bShowException As Boolean) As Boolean
        Try
            Dim oEncoding As Encoding = Encoding.GetEncoding(iCodePage)
            Using oMail As New Mail.MailMessage With {.From = New Mail.MailAddress(sFrom, sDisplayName, oEncoding), .Subject = sSubject, .Body = sBody,
                                                     .SubjectEncoding = oEncoding, .BodyEncoding = oEncoding, .IsBodyHtml = bIsBodyHtml,
                                                     .Priority = CType(iPriority, Mail.MailPriority)}
                For Each s As String In sTo.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries) : oMail.To.Add(s.Trim) : Next
                For Each s As String In sCc.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries) : oMail.CC.Add(s.Trim) : Next
                For Each s As String In sBcc.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries) : oMail.Bcc.Add(s.Trim) : Next
                For Each s As String In sAttachments.Split({";"c}, StringSplitOptions.RemoveEmptyEntries) : oMail.Attachments.Add(New Mail.Attachment(s)) : Next
                If bReadReceipt Then oMail.Headers.Add("Disposition-Notification-To", sFrom)
                If bDeliveryReceipt Then oMail.DeliveryNotificationOptions = Mail.DeliveryNotificationOptions.OnSuccess
                Using oSmtp As New Mail.SmtpClient(sHost, iPort) With {.EnableSsl = bEnableSsl}
                    If sAccount <> "" Then oSmtp.Credentials = New NetworkCredential(sAccount, sPassword)
                    oSmtp.Send(oMail)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return Fail(ex, "SendMail", bShowException)
        End Try
    End Function

    ''' <summary>GET sUrl with sParameters as its query; returns the answer, "" on failure.</summary>
    Public Function UrlGet(ByVal sUrl As String, ByVal sParameters As String, ByVal bShowException As Boolean) As String
        Try
            If sParameters <> "" Then sUrl &= If(sUrl.Contains("?"), "&", "?") & sParameters
            Using oClient As New WebClient With {.Encoding = Encoding.UTF8}
                Return oClient.DownloadString(sUrl)
            End Using
        Catch ex As Exception
            Fail(ex, "UrlGet", bShowException)
            Return ""
        End Try
    End Function

    ''' <summary>POST sParameters as a form body to sUrl; returns the answer, "" on failure.</summary>
    Public Function UrlPost(ByVal sUrl As String, ByVal sParameters As String, ByVal bShowException As Boolean) As String
        Try
            Using oClient As New WebClient With {.Encoding = Encoding.UTF8}
                oClient.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                Return oClient.UploadString(sUrl, sParameters)
            End Using
        Catch ex As Exception
            Fail(ex, "UrlPost", bShowException)
            Return ""
        End Try
    End Function

    Public Function MaxDayOfMonth(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal bShowException As Boolean) As Integer
        Try
            Return DateTime.DaysInMonth(iYear, iMonth)
        Catch ex As Exception
            Fail(ex, "MaxDayOfMonth", bShowException)
            Return 0
        End Try
    End Function

    ''' <summary>The kind of the drive sDrive ("Z:"); Unknown when no drive uses that letter (it is free to map).</summary>
    Public Function GetDriveType(ByVal sDrive As String, ByVal bShowException As Boolean) As DriveType
        Try
            Dim oDrive As New DriveInfo(sDrive)
            If Not oDrive.RootDirectory.Exists Then Return DriveType.Unknown
            Return oDrive.DriveType
        Catch ex As Exception
            Return DriveType.Unknown
        End Try
    End Function

    Public Function IsWindowsServiceInstalled(ByVal sServiceName As String, ByVal bShowException As Boolean) As Boolean
        Try
            Return ServiceProcess.ServiceController.GetServices().Any(Function(s) s.ServiceName = sServiceName)
        Catch ex As Exception
            Return Fail(ex, "IsWindowsServiceInstalled", bShowException)
        End Try
    End Function

    ''' <summary>Writes a string value under a full key path such as "HKEY_LOCAL_MACHINE\SOFTWARE\...".</summary>
    Public Function SetRegistryValue(ByVal sKeyPath As String, ByVal sValueName As String, ByVal sValue As String, ByVal bShowException As Boolean) As Boolean
        Try
            Microsoft.Win32.Registry.SetValue(sKeyPath, sValueName, sValue)
            Return True
        Catch ex As Exception
            Return Fail(ex, "SetRegistryValue", bShowException)
        End Try
    End Function

End Class
