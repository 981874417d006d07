' Provides the helpers for scheduled tasks: weekday-name and number conversion, readable file
' sizes, and whole-file read and write of XML settings through XmlDocument. Each XML helper loads
' the file, works on the first or every XPath match, then saves it back, so separate calls never
' share an open document. Errors are caught inside each function and passed to poEx.Show together
' with the bShowException flag, and the caller gets a fallback value instead of an exception.
' SetXmlElement hands off to CreateXmlElement when a child is missing, and CreateXML runs its path
' through FmtPathOfXmlFile first.
Imports MilaRa.Handling
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.XML.XPath
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports QualanixClass
Imports PellaNor

Public Module Mod_Tasks
    '该模块为计划任务函数模块

    Public psTitle As String = "Hctc计划任务" '标题字符

    ''' <summary>
    ''' Shared handler: every function here uses it to build paths (FmtPath, AppPath) and to report
    ''' caught exceptions.
    ''' </summary>
    Public poEx As New MilaRa.Handling("Tasks")

    Public psCryptKey As String = "HS.Tasks"

    ''' <summary>
    ''' Numbers follow DayOfWeek order, with 0 for Sunday through 6 for Saturday; any other value
    ''' gives an empty string.
    ''' </summary>
    Public Function DayToWeek(ByVal iDay As Integer) As String
        Select Case iDay
            Case 0
                Return "星期日"
            Case 1
                Return "星期一"
            Case 2
                Return "星期二"
            Case 3
                Return "星期三"
            Case 4
                Return "星期四"
            Case 5
                Return "星期五"
            Case 6
                Return "星期六"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reverses DayToWeek and accepts three spellings per day. Matching is exact: text with
    ''' surrounding spaces or in any other form gives -1.
    ''' </summary>
    Public Function WeekToDay(ByVal sWeek As String) As Integer
        Select Case sWeek
            Case "星期日", "周日", "礼拜天"
                Return 0
            Case "星期一", "周一", "礼拜一"
                Return 1
            Case "星期二", "周二", "礼拜二"
                Return 2
            Case "星期三", "周三", "礼拜三"
                Return 3
            Case "星期四", "周四", "礼拜四"
                Return 4
            Case "星期五", "周五", "礼拜五"
                Return 5
            Case "星期六", "周六", "礼拜六"
                Return 6
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' The comparisons are strict, so a size at a boundary stays in the smaller unit. For example,
    ''' 1024 gives "1024 B", 1536 gives "1.5 KB", and 1048576 gives "1024 KB".
    ''' </summary>
    Public Function FmtFileSize(ByVal iSize As Int64) As String
        Try
            If iSize > 1073741824 Then Return Math.Round(iSize / 1073741824.0, 3) & " GB"
            If iSize > 1048576 Then Return Math.Round(iSize / 1048576.0, 3) & " MB"
            If iSize > 1024 Then Return Math.Round(iSize / 1024.0, 3) & " KB"
            Return iSize & " B"
        Catch ex As Exception
            Return "0 B"
        End Try

    End Function

    ''' <summary>
    ''' The checks run in order and the first one that matches decides the result. "C:\a.xml" is
    ''' formatted as given, "cfg\a.xml" is placed under AppPath with a backslash, and paths
    ''' containing "/" are returned unchanged. A bare "a.xml" is joined to AppPath only if that file
    ''' exists; otherwise it comes back as is. A Nothing argument fails at Trim and is reported.
    ''' </summary>
    Public Function FmtPathOfXmlFile(ByVal sXmlFile As String, Optional ByVal bShowException As Boolean = False) As String
        Try
            If sXmlFile.Trim = "" Then Return ""
            If File.Exists(sXmlFile) Then Return poEx.FmtPath(sXmlFile, "\\", False)
            If sXmlFile.IndexOf(":") > 0 And sXmlFile.IndexOf("\") > 0 Then Return poEx.FmtPath(sXmlFile, "\\", False)
            ' IndexOf >= 0 also catches a leading backslash, so "\a.xml" becomes AppPath &
            ' "\\a.xml" before FmtPath.
            If sXmlFile.IndexOf(":") < 0 And sXmlFile.IndexOf("\") >= 0 Then Return poEx.FmtPath(poEx.AppPath & "\" & sXmlFile, "\\", False)

            If sXmlFile.IndexOf(":") > 0 And sXmlFile.IndexOf("/") > 0 Then Return sXmlFile
            If sXmlFile.IndexOf("/") > 0 Then Return sXmlFile

            Dim sFilePath As String = poEx.AppPath & sXmlFile
            If File.Exists(sFilePath) Then Return poEx.FmtPath(sFilePath, "\\", False)

            Return sXmlFile
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "格式化XML文件路径时出错", "", bShowException, True)
            Return sXmlFile
        End Try
    End Function

    ''' <summary>
    ''' The path is used exactly as given, with no FmtPathOfXmlFile step. A missing file or no XPath
    ''' match leaves the default False. The new element is added as the last child of the first
    ''' match only.
    ''' </summary>
    Public Function CreateXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, ByVal sValue As String, Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            If File.Exists(sXmlFile) Then
                Dim oXml As XmlDocument = New XmlDocument()
                ' Clearing the resolver keeps Load from fetching DTDs or external entities that
                ' the file refers to.
                oXml.XmlResolver = Nothing
                oXml.Load(sXmlFile)
                Dim oNode As XmlNode = oXml.SelectSingleNode(sXPath)
                If oNode Is Nothing Then
                    Exit Function
                Else
                    Dim oElem As XmlNode = oXml.CreateElement(sElementName)
                    oElem.InnerText = sValue
                    oNode.AppendChild(oElem)
                    oXml.Save(sXmlFile)
                    CreateXmlElement = True
                End If
            Else
                Exit Function
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "增加一个子元素时出错", "", bShowException, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True even when an existing file is kept because bCover is False. The contents are
    ''' written after the declaration line without being checked as XML.
    ''' </summary>
    Public Function CreateXML(ByVal sXmlFile As String, ByVal sContents As String, Optional ByVal bCover As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            Dim bWrite As Boolean = True
            sXmlFile = FmtPathOfXmlFile(sXmlFile, False)
            If File.Exists(sXmlFile) And Not bCover Then bWrite = False
            If bWrite Then
                ' Encoding.UTF8 writes a byte-order mark ahead of the declaration.
                Dim sw As New StreamWriter(sXmlFile, False, System.Text.Encoding.UTF8)
                sw.WriteLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")
                sw.WriteLine(sContents)
                sw.Flush()
                sw.Close()
            End If
            CreateXML = True
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "创建XML文件时出错", "", bShowException, True)
            CreateXML = False
        End Try
    End Function

    ''' <summary>
    ''' A missing file returns False. Each match must have a ParentNode, since a node without one
    ''' throws, which is reported and returns False.
    ''' </summary>
    Public Function RemoveXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, Optional ByVal sPartValue As String = "all", Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            If File.Exists(sXmlFile) Then
                Dim oXml As New XmlDocument()
                oXml.XmlResolver = Nothing
                oXml.Load(sXmlFile)
                Dim oNodes As XmlNodeList = oXml.SelectNodes(sXPath)
                Dim oNode As XmlNode
                ' Every match is removed unless sPartValue is "first" in any letter case. No
                ' matches still saves the file and returns True.
                ' The matches are copied first: removing a node invalidates the live list.
                For Each oNode In oNodes.Cast(Of XmlNode).ToArray
                    oNode.ParentNode.RemoveChild(oNode)
                    If sPartValue.ToLower = "first" Then Exit For
                Next
                oXml.Save(sXmlFile)
                RemoveXmlElement = True
            Else
                Exit Function
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "删除某个元素时出错", "", bShowException, True)
            RemoveXmlElement = False
        End Try
    End Function

    ''' <summary>
    ''' The default comes back for a missing file, no match or any error. InnerText joins the text
    ''' of all descendants of the first match.
    ''' </summary>
    Public Function GetXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, _
                                    Optional ByVal sDefaultValue As String = "", Optional ByVal bShowException As Boolean = False) As String
        Try
            If Not File.Exists(sXmlFile) Then Return sDefaultValue
            Dim oXml As XmlDocument = New XmlDocument()
            oXml.XmlResolver = Nothing
            oXml.Load(sXmlFile)
            Dim oNd As XmlNode = oXml.SelectSingleNode(sXPath)
            If oNd Is Nothing Then Return sDefaultValue
            Return oNd.InnerText
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "读取XML文件中指定节点的值时出错", "", bShowException, True)
            Return sDefaultValue
        End Try
    End Function

    ''' <summary>
    ''' An empty or Nothing sElementName (VB treats Nothing = "" as True) writes the value into the
    ''' XPath node itself. Otherwise sElementName is read as an XPath relative to the first match.
    ''' </summary>
    Public Function SetXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, _
        ByVal sValue As String, Optional ByVal bCreate As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            If Not File.Exists(sXmlFile) Then Return False
            Dim oXml As XmlDocument = New XmlDocument()
            oXml.XmlResolver = Nothing
            oXml.Load(sXmlFile)
            Dim oNode As XmlNode = oXml.SelectSingleNode(sXPath)
            If sElementName = "" Then
                If oNode Is Nothing Then
                    Return False
                Else
                    ' Setting InnerText replaces all of the node's children with a single text
                    ' node.
                    oNode.InnerText = sValue
                    oXml.Save(sXmlFile)
                    Return True
                End If
            End If
            If oNode Is Nothing Then
                Return False
            Else
                Dim oNd As XmlNode = oNode.SelectSingleNode(sElementName)
                ' CreateXmlElement reloads the file from disk and appends under the first match of
                ' sXPath. This is safe here because nothing in oXml has changed yet.
                If oNd Is Nothing And bCreate Then Return CreateXmlElement(sXmlFile, sXPath, sElementName, sValue, bShowException)
                If oNd Is Nothing Then Return False
                oNd.InnerText = sValue
                oXml.Save(sXmlFile)
                Return True
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "保存信息到XML文件时出错", "", bShowException, True)
            Return False
        End Try
    End Function
End Module
