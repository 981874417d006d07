' Reads and edits XML files one call at a time. Each public function resolves the given path
' through FmtPathOfXmlFile, loads a fresh XmlDocument with external resolving turned off, and
' finds a node by XPath with SelectSingleNode. It then reads or changes that node and saves the
' whole file back. No document is kept between calls, so every write rewrites the file and later
' calls see it. Failures are caught inside each function, passed to poEx.Show with bShowException,
' and turned into a fallback: False for the editing functions, the caller's default or "" for the
' readers, and the input itself for the path helper. SetXmlElement and SetXmlAttribute hand off to
' CreateXmlElement and CreateXmlAttribute when bCreate asks for a missing item.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Xml

Module Mod_XML

#Region "函数-格式化XML文件路径"
    ''函数-格式化XML文件路径
    Public Function FmtPathOfXmlFile(ByVal sXmlFile As String, Optional ByVal bShowException As Boolean = False) As String
        ' Turns a caller-supplied location into the path the other functions load. Existing files
        ' and backslash paths go through poEx.FmtPath with "\\", and relative backslash paths are
        ' first prefixed with poEx.AppPath. Slash-style paths are returned untouched. The checks
        ' run in order and the first match wins; starting the result as the input means every
        ' fall-through keeps it.
        FmtPathOfXmlFile = sXmlFile

        Try
            ' Whitespace-only input yields "". A Nothing input throws at Trim, and the Catch hands
            ' it back unchanged.
            If sXmlFile.Trim = "" Then FmtPathOfXmlFile = "" : Exit Function

            ' Tested first so that any existing file, relative or absolute, is formatted before
            ' the shape checks below.
            If File.Exists(sXmlFile) Then '如果路径是文件
                FmtPathOfXmlFile = poEx.FmtPath(sXmlFile, "\\", False)
                Exit Function
            End If

            ' IndexOf(":") > 0 needs the colon past position 0. For example, "D:\cfg\a.xml" has it
            ' at 1 and a backslash at 2, so it takes this branch even when the file does not exist
            ' yet.
            If sXmlFile.IndexOf(":") > 0 And sXmlFile.IndexOf("\") > 0 Then '如果是"D:\Program Files..."形式
                FmtPathOfXmlFile = poEx.FmtPath(sXmlFile, "\\", False)
                Exit Function
            End If

            ' No colon but a backslash anywhere, e.g. "\cfg\a.xml", is taken as relative to
            ' poEx.AppPath, which is joined on with an extra backslash before formatting.
            If sXmlFile.IndexOf(":") < 0 And sXmlFile.IndexOf("\") >= 0 Then '如果是"\Program Files..."形式
                FmtPathOfXmlFile = poEx.FmtPath(poEx.AppPath & "\" & sXmlFile, "\\", False)
                Exit Function
            End If

            If sXmlFile.IndexOf(":") > 0 And sXmlFile.IndexOf("/") > 0 Then '如果是"D:/Program Files..."形式
                FmtPathOfXmlFile = sXmlFile
                Exit Function
            End If

            ' Any other string with a slash after position 0, e.g. "cfg/a.xml", is also returned
            ' unchanged.
            If sXmlFile.IndexOf("/") > 0 Then '如果是"http://.../Program Files..."形式
                FmtPathOfXmlFile = sXmlFile
                Exit Function
            End If

            ' Last try: the bare name appended straight onto AppPath, used only if that file
            ' exists; otherwise the input falls through unchanged.
            Dim sAppPath As String = poEx.AppPath & sXmlFile
            If File.Exists(sAppPath) Then '如果是"Program Files..."形式
                FmtPathOfXmlFile = poEx.FmtPath(sAppPath, "\\", False)
                Exit Function
            End If

            FmtPathOfXmlFile = sXmlFile
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "格式化XML文件路径时出错", "", bShowException, True)
            FmtPathOfXmlFile = sXmlFile
        End Try
    End Function
#End Region

#Region "函数-创建某个元素的子元素"
    ''函数-创建某个元素的子元素
    Public Function CreateXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, ByVal sValue As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Appends a new child element named sElementName, holding sValue as text, under the first
        ' node sXPath selects, then saves. Existing children of that name are kept, so repeated
        ' calls add siblings. A missing file or node returns False without writing.
        CreateXmlElement = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            If Not File.Exists(sXmlFile) Then Exit Function

            Dim xmlDoc As XmlDocument = New XmlDocument
            ' Clearing the resolver keeps Load from resolving external DTDs or entities; every
            ' loader in this module does the same.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile)

            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath) '获取节点

            If node Is Nothing Then Exit Function

            ' An invalid element name makes CreateElement throw, which ends in the Catch and a
            ' False result.
            Dim ChildNode As XmlNode = xmlDoc.CreateElement(sElementName)

            ChildNode.InnerText = sValue

            node.AppendChild(ChildNode)

            xmlDoc.Save(sXmlFile)

            CreateXmlElement = True

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "增加一个子元素时出错", "", bShowException, True)
            CreateXmlElement = False
        End Try
    End Function
#End Region

#Region "函数-删除某个元素"
    ''函数-删除某个元素
    ''无法删除属性,尽管元素名象是个属性,但是如果试图以删除元素的方式来删除该属性,函数便会引发异常
    Public Function RemoveXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Returns True both when something was removed and when there was nothing to remove. False
        ' comes only from a missing file or an exception.
        RemoveXmlElement = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            If Not File.Exists(sXmlFile) Then Exit Function

            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile)

            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath)

            If node Is Nothing Then
                RemoveXmlElement = True
                Exit Function
            End If

            'sElementName为空则删除该节点下的所有节点
            If sElementName = "" Then
                ' On an element, RemoveAll clears its attributes as well as its child nodes,
                ' leaving an empty element in place.
                node.RemoveAll()
                xmlDoc.Save(sXmlFile)
                RemoveXmlElement = True
                Exit Function
            End If

            ' sElementName is evaluated as an XPath relative to node, and only its first match is
            ' removed; other same-named children stay.
            Dim ChildNode As XmlNode = node.SelectSingleNode(sElementName) '获取子节点
            If ChildNode IsNot Nothing Then
                node.RemoveChild(ChildNode) '减少子节点
                xmlDoc.Save(sXmlFile) '保存XML文件
            End If

            RemoveXmlElement = True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "删除某个元素时出错", "", bShowException, True)
            RemoveXmlElement = False
        End Try
    End Function
#End Region

#Region "函数-获取XML文件中指定节点的值"
    ''函数-获取XML文件中指定节点的值
    Public Function GetXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, Optional ByVal sDefaultValue As String = "", Optional ByVal bShowException As Boolean = False) As String
        ' Returns the InnerText of the first node sXPath selects, which joins all descendant text:
        ' <a>x<b>y</b></a> gives "xy", and an attribute path such as "root/@id" gives the
        ' attribute's value. There is no File.Exists check, so a missing file raises from Load and
        ' the Catch returns sDefaultValue.
        GetXmlElement = sDefaultValue

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile)

            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath)

            If node Is Nothing Then GetXmlElement = sDefaultValue : Exit Function

            GetXmlElement = node.InnerText.ToString
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "读取XML文件中指定节点的值时出错", "", bShowException, True)
            GetXmlElement = sDefaultValue
        End Try
    End Function
#End Region

#Region "函数-保存信息到XML文件"
    ''函数-保存信息到XML文件
    Public Function SetXmlElement(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sElementName As String, ByVal sValue As String, Optional ByVal bCreate As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean
        ' With an empty sElementName, the selected node's own text is replaced. Otherwise the
        ' first child matched by sElementName is updated, or created through CreateXmlElement when
        ' it is missing and bCreate is True. Returns False for a missing file or parent node.
        SetXmlElement = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile, False)

            If Not File.Exists(sXmlFile) Then SetXmlElement = False : Exit Function

            Dim xmlDoc As XmlDocument = New XmlDocument '创建XmlDocument实例,
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile) '加载XML文档
            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath) '获取节点

            If sElementName = "" Then
                If node Is Nothing Then SetXmlElement = False : Exit Function
                ' Setting InnerText replaces every child of the node, nested elements included,
                ' with a single text node.
                node.InnerText = sValue
                xmlDoc.Save(sXmlFile) '保存XML文件
                SetXmlElement = True
                Exit Function
            End If
            If node Is Nothing Then SetXmlElement = False : Exit Function
            Dim subNode As XmlNode = node.SelectSingleNode(sElementName)

            If subNode Is Nothing And bCreate = True Then
                ' CreateXmlElement reloads the file, so this unsaved xmlDoc is dropped.
                SetXmlElement = CreateXmlElement(sXmlFile, sXPath, sElementName, sValue, bShowException)
                Exit Function
            End If
            ' Only the first child matched by sElementName is updated; further same-named children
            ' keep their text.
            subNode.InnerText = sValue
            xmlDoc.Save(sXmlFile) '保存XML文件

            SetXmlElement = True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "保存信息到XML文件时出错", "", bShowException, True)
            SetXmlElement = False
        End Try
    End Function
#End Region

#Region "函数-创建某个元素的属性"
    ''函数-创建某个元素的属性
    Public Function CreateXmlAttribute(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sAttributeName As String, ByVal sValue As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Adds attribute sAttributeName, with no namespace, to the first node sXPath selects and
        ' saves. XmlAttributeCollection.Append first drops any attribute of the same name, so
        ' calling this on an existing attribute overwrites it rather than duplicating it. A
        ' selected node that is not an element has Attributes Nothing, so Append throws and the
        ' result is False.
        CreateXmlAttribute = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            If Not File.Exists(sXmlFile) Then Exit Function

            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile)

            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath) '获取节点

            If node Is Nothing Then CreateXmlAttribute = False : Exit Function

            Dim xmlAttr As XmlAttribute = xmlDoc.CreateAttribute(sAttributeName, Nothing)

            ' Parsed as XML text, so entity references such as "&amp;" are decoded. A raw "<" or
            ' "&" throws.
            xmlAttr.InnerXml = sValue

            node.Attributes.Append(xmlAttr)

            xmlDoc.Save(sXmlFile)

            CreateXmlAttribute = True

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "增加一个元素的属性时出错", "", bShowException, True)
            CreateXmlAttribute = False
        End Try
    End Function
#End Region

#Region "函数-删除某个元素的某个属性"
    ''函数-删除某个元素的某个属性
    Public Function RemoveXmlAttribute(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sAttributeName As String, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Unlike RemoveXmlElement, a missing node returns False here. An attribute that is already
        ' absent returns True without saving.
        RemoveXmlAttribute = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            If Not File.Exists(sXmlFile) Then Exit Function

            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile)

            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath)

            If node Is Nothing Then RemoveXmlAttribute = False : Exit Function

            If node.Attributes(sAttributeName) IsNot Nothing Then  'sAttributeName为元素的属性名
                node.Attributes.RemoveNamedItem(sAttributeName) '根据属性名删除该属性
                xmlDoc.Save(sXmlFile) '保存XML文档 
            End If

            RemoveXmlAttribute = True

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "删除某个元素的某个属性时出错", "", bShowException, True)
            RemoveXmlAttribute = False
        End Try
    End Function
#End Region

#Region "函数-获取某个元素的某个属性的值"
    ''函数-获取某个元素的某个属性的值,该函数也可以获取<Elem>Element</Elem>中元素的值
    ''要获取某个元素的某个属性的值则:sXPath="xxx/元素节点",sAttributeName="属性名"
    ''要获取<Elem>Element</Elem>中的值则:sXPath="xxx/元素节点@Elem",sAttributeName=""或null
    Public Function GetXmlAttribute(ByVal sXmlFile As String, ByVal sXPath As String, Optional ByVal sAttributeName As String = "", Optional ByVal sDefaultValue As String = "", Optional ByVal bShowException As Boolean = False) As String
        ' Once the node is found there are three outcomes: a named attribute's Value, the node's
        ' InnerXml when sAttributeName is empty and sXPath contains "@", or sDefaultValue. The "@"
        ' test looks only at the string, so "root/item[@id='1']" with no attribute name returns
        ' the element's inner markup.
        GetXmlAttribute = sDefaultValue

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile)

            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath)

            If node Is Nothing Then GetXmlAttribute = sDefaultValue : Exit Function

            If sAttributeName <> "" Then
                If node.Attributes(sAttributeName) Is Nothing Then GetXmlAttribute = sDefaultValue : Exit Function
                GetXmlAttribute = node.Attributes(sAttributeName).Value.ToString
            Else
                If sXPath.IndexOf("@") >= 0 Then
                    GetXmlAttribute = node.InnerXml.ToString
                Else
                    GetXmlAttribute = sDefaultValue
                End If
            End If

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "获取某个元素的某个属性时出错", "", bShowException, True)
            GetXmlAttribute = sDefaultValue
        End Try
    End Function
#End Region

#Region "函数-设置某个元素的某个属性的值"
    ''函数-设置某个元素的某个属性的值
    Public Function SetXmlAttribute(ByVal sXmlFile As String, ByVal sXPath As String, ByVal sAttributeName As String, ByVal sValue As String, Optional ByVal bCreate As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Picks its mode from the arguments. Any "@" in sXPath writes sValue into the selected
        ' node's InnerXml and ignores sAttributeName and bCreate. Otherwise a non-empty
        ' sAttributeName sets that attribute, optionally creating it. With neither, nothing is
        ' written and False is returned.
        SetXmlAttribute = False

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            If Not File.Exists(sXmlFile) Then Exit Function

            Dim xmlDoc As XmlDocument = New XmlDocument '创建XmlDocument实例
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sXmlFile) '加载XML文档
            Dim node As XmlNode = xmlDoc.SelectSingleNode(sXPath) '获取节点
            '当要设置的是某个元素,就用这个方法
            If sXPath.IndexOf("@") >= 0 Then
                If node Is Nothing Then SetXmlAttribute = False : Exit Function
                ' When the "@" sits only in a predicate, the selected node is an element and
                ' sValue replaces all its children as parsed markup.
                node.InnerXml = sValue
                xmlDoc.Save(sXmlFile) 'XML文档 
                SetXmlAttribute = True
                Exit Function
            End If

            '如果要设置的某个元素的属性,就需要用以下方法
            If sAttributeName <> "" Then
                If node Is Nothing Then Exit Function
                If node.Attributes(sAttributeName) Is Nothing And bCreate = True Then
                    SetXmlAttribute = CreateXmlAttribute(sXmlFile, sXPath, sAttributeName, sValue, bShowException)
                    Exit Function
                End If
                node.Attributes(sAttributeName).InnerXml = sValue '设置节点属性
                xmlDoc.Save(sXmlFile) 'XML文档 
                SetXmlAttribute = True
            End If

        Catch ex As Exception
            ' No assignment is needed here: the result keeps the False set at the start, because
            ' every True is assigned after the last call that can throw.
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "设置某个元素的某个属性时出错", "", bShowException, True)
        End Try
    End Function
#End Region

#Region "函数-创建XML文件"
    ''函数-创建XML文件
    Public Function CreateXML(ByVal sXmlFile As String, ByVal sContents As String, Optional ByVal bCover As Boolean = False, Optional ByVal bShowException As Boolean = False) As Boolean
        ' Writes an XML declaration line and then sContents verbatim, with no check that the
        ' result parses. An existing file is kept unless bCover is True, and True is returned in
        ' both cases, so True means the file exists afterwards rather than that it was written.
        CreateXML = False

        Try
            Dim bCreateXml As Boolean = True

            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            If IO.File.Exists(sXmlFile) = True And bCover = False Then bCreateXml = False

            If bCreateXml = True Then
                ' Append False truncates an existing file, and Encoding.UTF8 writes a byte-order
                ' mark before the declaration. A missing directory makes the constructor throw, so
                ' the function returns False.
                Dim sw As New StreamWriter(sXmlFile, False, System.Text.Encoding.UTF8)

                sw.WriteLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")
                sw.WriteLine(sContents)
                sw.Flush()
                sw.Close()
            End If

            CreateXML = True

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "创建XML文件时出错", "", bShowException, True)
            CreateXML = False
        End Try
    End Function
#End Region

#Region "函数-获取XML文件中(所有/第一个/最后一个)元素的值"
    ''函数-获取XML文件中(所有/第一个/最后一个)元素的值
    Public Function ReadXML(ByVal sXmlFile As String, Optional ByVal sXPath As String = "", Optional ByVal bElementName As Boolean = True, Optional ByVal sLinkSign As String = "=", Optional ByVal sSeparator As String = ";", Optional ByVal sPartValue As String = "all", Optional ByVal bShowException As Boolean = False) As String
        ' Walks the selected node, or the whole document when sXPath is empty, with an
        ' XmlNodeReader and collects text nodes paired with the most recent element name.
        ' sPartValue picks "all", "first" or "last", compared case-insensitively. Any other value,
        ' or a node that is not found, returns "".
        ReadXML = ""

        Try
            sXmlFile = FmtPathOfXmlFile(sXmlFile)

            Dim xmlDoc As New XmlDocument
            xmlDoc.XmlResolver = Nothing
            Dim nodeReader As XmlNodeReader, sName As String = "", sValue As String = "", sRtn As String = ""
            Dim node As XmlNode

            xmlDoc.Load(sXmlFile)
            If sXPath <> "" Then
                node = xmlDoc.SelectSingleNode(sXPath) 'path为路径
                If node Is Nothing Then Exit Function
                nodeReader = New XmlNodeReader(node)
            Else
                nodeReader = New XmlNodeReader(xmlDoc)
            End If

            ' For "all" with default arguments, <r><a>1</a><b>2</b></r> gives "a=1;b=2;". sName is
            ' not reset at end tags, so in <a>x<b>y</b>z</a> the trailing z is labelled b:
            ' "a=x;b=y;b=z;".
            Select Case sPartValue.ToLower
                Case "all"
                    '循环遍历所有节点  
                    Do While (nodeReader.Read)
                        'XmlNodeType节点类型: XmlElement 元素节点, XmlText 文本节点
                        Select Case nodeReader.NodeType
                            Case XmlNodeType.Element '如果该节点是元素节点：
                                sName = nodeReader.Name '输出元素节点名称
                            ' Only Text nodes count; CDATA sections, whitespace nodes and
                            ' attribute values are never collected.
                            Case XmlNodeType.Text '如果节点为文本节点
                                sValue = nodeReader.Value   '输出文本节点值
                                If bElementName Then
                                    sRtn = sRtn & sName & sLinkSign & sValue & sSeparator
                                Else
                                    sRtn = sRtn & sValue & sSeparator
                                End If
                        End Select
                    Loop
                Case "first"
                    Do While (nodeReader.Read)
                        Select Case nodeReader.NodeType
                            Case XmlNodeType.Element : sName = nodeReader.Name
                            Case XmlNodeType.Text
                                sValue = nodeReader.Value
                                If bElementName Then
                                    sRtn = sName & sLinkSign & sValue & sSeparator
                                Else
                                    sRtn = sValue
                                End If
                        End Select
                        ' Stops at the first text node, since text nodes are never empty. With
                        ' bElementName the separator is still appended, e.g. "a=1;".
                        If sRtn <> "" Then Exit Do
                    Loop
                Case "last"
                    Do While (nodeReader.Read)
                        Select Case nodeReader.NodeType
                            Case XmlNodeType.Element : sName = nodeReader.Name
                            Case XmlNodeType.Text
                                sValue = nodeReader.Value
                                If bElementName Then
                                    ' Each text node overwrites the previous one and no separator
                                    ' is added, so the document above ends as "b=2".
                                    sRtn = sName & sLinkSign & sValue
                                Else
                                    sRtn = sValue
                                End If
                        End Select
                    Loop
            End Select

            nodeReader.Close()
            ReadXML = sRtn
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "获取XML文件中(所有/第一个/最后一个)元素的值时出错", "", bShowException, True)
            ReadXML = ""
        End Try
    End Function

#End Region

End Module
