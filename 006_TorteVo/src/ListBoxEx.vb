' A Windows Forms ListBox that lets the user add items through a right-click menu, and lets code
' read or load all items as one delimited string. When the menu is enabled, a right mouse-up shows
' only the add entries that match the chosen ItemType, plus a delete entry when items are
' selected. Each entry's Click handler opens an input box, a date form, a file dialog or a folder
' dialog and appends what comes back. Qualanix_ItemValues joins every item with the separator, and
' Qualanix_LotAddItems splits such a string back into items. Each menu handler and both string
' methods catch their own exceptions and pass them to poEx.
Imports System.Windows.Forms

''' <summary>
''' The designer toolbox shows the standard ListBox icon for this control.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ListBox))> _
Public Class ListBoxEx
#Region "变量定义"
    ''' <summary>
    ''' Used as the title of the InputBox that M_Add_Chars_Click opens.
    ''' </summary>
    Private Const psTitle As String = "Qualanix ListBox"
    ''' <summary>
    ''' Shared error reporter; every Catch passes it the failing method's name, taken through
    ''' reflection, and a message of its own.
    ''' </summary>
    Private poEx As New MilaRa.Handling("ListBox")
    ''' <summary>
    ''' One constant serves as the optional parameter default of Qualanix_LotAddItems, as the
    ''' DefaultValue of Qualanix_ItemSeparator, and as the fallback when either separator is empty.
    ''' </summary>
    Private Const psLotAddItemsSeparator As String = ";"

    ''' <summary>
    ''' Starts False, so no menu appears until Qualanix_EnableMenu is set to True.
    ''' </summary>
    Private bEnableMenu As Boolean = False  '是否开启菜单
    ''' <summary>
    ''' Only MouseUp reads this, so a new value takes effect at the next right-click and not on a
    ''' menu that is already open.
    ''' </summary>
    Private iItemType As ItemType = ItemType.Normal
    ''' <summary>
    ''' This starts as the same ";" that Qualanix_LotAddItems uses by default. A string from
    ''' Qualanix_ItemValues therefore adds the same non-empty items back through that method.
    ''' </summary>
    Private sItemSeparator As String = psLotAddItemsSeparator
    ''' <summary>
    ''' Holds the last result of Qualanix_ItemValues; it is reset only when the list has items, so
    ''' an empty list leaves the old text here.
    ''' </summary>
    Private sItemValues As String = ""
    ''' <summary>
    ''' Used as the prompt of the InputBox that M_Add_Chars_Click opens.
    ''' </summary>
    Private sCharsPrompt As String = "请输入字符值"
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chaining through MyClass.New runs InitializeComponent before the control registers with
        ' the container, which lets the container dispose it along with the other components.
        MyClass.New()
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "枚举"
    Enum ItemType
        Normal = 0     '默认。用户任意输入值
        Chars = 1      '字符串。用户输入或粘帖值
        File = 2       '文件。用户选择文件
        CharsOrFile = 3   '用户选择文件或者输入字符串
        Folder = 4        '文件夹。用户选择文件夹
        CharsOrFolder = 5      '用户选择文件夹或者输入字符串
        FileOrFolder = 6        '文件或者文件夹。用户选择文件或者文件夹
        CharsOrFileOrFolder = 7     '字符串、文件或文件夹。用户选择文件、文件夹或者输入字符串
        DateTime = 8    '日期时间
    End Enum
#End Region

#Region "自定义属性"
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("是否弹出菜单")> _
    Property Qualanix_EnableMenu() As Boolean
        Get
            Return Me.bEnableMenu
        End Get
        Set(ByVal value As Boolean)
            Me.bEnableMenu = value
            ' The MouseUp handler also checks bEnableMenu before it shows the menu.
            If Not Me.bEnableMenu Then
                Me.cmsMenu.Enabled = False
            Else
                Me.cmsMenu.Enabled = True
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("项目类型：字符串、文件、文件夹")> _
    Property Qualanix_ItemType() As ItemType
        Get
            Return Me.iItemType
        End Get
        Set(ByVal value As ItemType)
            Me.iItemType = value
        End Set
    End Property

    ''' <summary>
    ''' The designer serializes this property only when its value differs from ";".
    ''' </summary>
    <System.ComponentModel.DefaultValue(psLotAddItemsSeparator)> _
    <System.ComponentModel.Description("项目值分隔符")> _
    Property Qualanix_ItemSeparator() As String
        Get
            ' An empty or Nothing value is replaced in the field itself, so Qualanix_ItemValues
            ' also joins with ";" once this getter has run.
            If String.IsNullOrEmpty(Me.sItemSeparator) Then
                Me.sItemSeparator = psLotAddItemsSeparator
            End If
            Return Me.sItemSeparator
        End Get
        Set(ByVal value As String)
            Me.sItemSeparator = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("请输入字符值")> _
    <System.ComponentModel.Description("当项目类型为字符串时，弹出的对话框的输入提示信息")> _
    Property Qualanix_CharsPrompt() As String
        Get
            Return Me.sCharsPrompt
        End Get
        Set(value As String)
            Me.sCharsPrompt = value
        End Set
    End Property
#End Region

#Region "菜单动态显示"
    Private Sub ListBoxEx_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            If Me.bEnableMenu Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    ' The DateTime entry is hidden first because only the DateTime case shows it
                    ' again; every case sets the other three add entries itself.
                    Me.M_Add_DateTime.Visible = False
                    Select Case Me.iItemType
                        Case ItemType.Chars
                            Me.M_Add_Chars.Visible = True
                            Me.M_Add_File.Visible = False
                            Me.M_Add_Folder.Visible = False
                        Case ItemType.File
                            Me.M_Add_Chars.Visible = False
                            Me.M_Add_File.Visible = True
                            Me.M_Add_Folder.Visible = False
                        Case ItemType.Folder
                            Me.M_Add_Chars.Visible = False
                            Me.M_Add_File.Visible = False
                            Me.M_Add_Folder.Visible = True
                        Case ItemType.CharsOrFile
                            Me.M_Add_Chars.Visible = True
                            Me.M_Add_File.Visible = True
                            Me.M_Add_Folder.Visible = False
                        Case ItemType.CharsOrFolder
                            Me.M_Add_Chars.Visible = True
                            Me.M_Add_File.Visible = False
                            Me.M_Add_Folder.Visible = True
                        Case ItemType.FileOrFolder
                            Me.M_Add_Chars.Visible = False
                            Me.M_Add_File.Visible = True
                            Me.M_Add_Folder.Visible = True
                        Case ItemType.CharsOrFileOrFolder
                            Me.M_Add_Chars.Visible = True
                            Me.M_Add_File.Visible = True
                            Me.M_Add_Folder.Visible = True
                        Case ItemType.DateTime
                            Me.M_Add_Chars.Visible = False
                            Me.M_Add_File.Visible = False
                            Me.M_Add_Folder.Visible = False
                            Me.M_Add_DateTime.Visible = True
                        ' ItemType.Normal falls here, as does any value outside the enum, so no
                        ' add entries are shown.
                        Case Else
                            Me.M_Add_Chars.Visible = False
                            Me.M_Add_File.Visible = False
                            Me.M_Add_Folder.Visible = False
                    End Select
                    ' For Normal no add entries sit above the separator, so only the delete entry
                    ' is shown.
                    If Me.SelectedItems.Count > 0 Then      '选择有项目时显示删除菜单
                        If Me.iItemType = ItemType.Normal Then
                            Me.M_TSS01.Visible = False
                        Else
                            Me.M_TSS01.Visible = True
                        End If
                        Me.M_Del_Selected.Visible = True
                    Else
                        Me.M_TSS01.Visible = False
                        Me.M_Del_Selected.Visible = False
                    End If
                    ' MousePosition is in screen coordinates, which this Show overload expects.
                    Me.cmsMenu.Show(System.Windows.Forms.Control.MousePosition)
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "弹出菜单时出错", "", True, True)
        End Try
    End Sub

#Region "菜单Click"
    Private Sub M_Add_Chars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_Add_Chars.Click
        Try
            ' InputBox returns an empty string on Cancel, so a cancelled or blank entry adds
            ' nothing.
            Dim sValue As String = InputBox(Me.sCharsPrompt, psTitle)
            If Not String.IsNullOrEmpty(sValue) Then
                Me.Items.Add(sValue)
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "添加字符串时出错", "", True, True)
        End Try
    End Sub

    Private Sub M_Add_DateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Add_DateTime.Click
        Try
            Dim frmDateTime As New Frm_DateTime
            frmDateTime.ShowDialog()
            ' Only text that IsDate accepts is added. The form is disposed explicitly because
            ' closing a form shown with ShowDialog does not dispose it.
            If IsDate(frmDateTime.psDateTime) Then
                Me.Items.Add(frmDateTime.psDateTime)
            End If
            frmDateTime.Dispose()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "添加日期时间时出错", "", True, True)
        End Try
    End Sub

    Private Sub M_Add_File_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_Add_File.Click
        Try
            Dim ofdFile As OpenFileDialog = New OpenFileDialog
            Dim sFilePath As String = ""
            ofdFile.Title = "请选择文件"
            ofdFile.Filter = "所有文件 (*.*)|*.*"
            ofdFile.FilterIndex = 1
            ' After the dialog closes, the process's current directory goes back to what it was
            ' before.
            ofdFile.RestoreDirectory = True
            ofdFile.FileName = ""
            If ofdFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                sFilePath = ofdFile.FileName
                If Not String.IsNullOrEmpty(sFilePath) Then
                    Me.Items.Add(sFilePath)
                End If
            End If
            ofdFile.Dispose()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "添加文件时出错", "", True, True)
        End Try
    End Sub

    Private Sub M_Add_Folder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_Add_Folder.Click
        Try
            Dim fbdFolder As FolderBrowserDialog = New FolderBrowserDialog
            Dim sAssignedFolder As String = ""
            fbdFolder.Description = "请选择文件夹"
            If fbdFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                sAssignedFolder = fbdFolder.SelectedPath
                If Not String.IsNullOrEmpty(sAssignedFolder) Then
                    Me.Items.Add(sAssignedFolder)
                End If
            End If
            fbdFolder.Dispose()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "添加文件夹时出错", "", True, True)
        End Try
    End Sub

    Private Sub M_Del_Selected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_Del_Selected.Click
        Try
            If Me.SelectedItems.Count > 0 Then
                Dim i As Integer
                ' Removal runs from the last selected index down to the first, because removing an
                ' item shifts every later index. With indices 1 and 3 selected, item 3 goes first,
                ' then item 1. Going forward would shrink SelectedIndices under the loop and skip
                ' or miss items.
                For i = Me.SelectedItems.Count - 1 To 0 Step -1
                    Me.Items.RemoveAt(Me.SelectedIndices(i))
                Next
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "删除选中项时出错", "", True, True)
        End Try
    End Sub
#End Region

#End Region

#Region "自定义方法"
    ''' <summary>
    ''' 获取项目值列表
    ''' </summary>
    Public Function Qualanix_ItemValues() As String
        Dim iCount As Integer
        Dim i As Integer
        Try
            ' An empty list returns "" at once and leaves sItemValues unchanged.
            If Me.Items.Count > 0 Then
                iCount = Me.Items.Count - 1
                Me.sItemValues = ""
                For i = 0 To iCount
                    ' The separator is appended after every item, and the trailing one is trimmed
                    ' below. For example, "a" and "b" with ";" build "a;b;".
                    Me.sItemValues = Me.sItemValues + Me.Items(i).ToString + Me.Qualanix_ItemSeparator
                Next
                If Not String.IsNullOrEmpty(Me.sItemValues) Then
                    ' This removes exactly one separator length: "a;b;" becomes "a;b". A single
                    ' empty item gives ";", which trims to "".
                    Me.sItemValues = Me.sItemValues.Substring(0, Me.sItemValues.Length - Me.Qualanix_ItemSeparator.Length)
                    Return Me.sItemValues
                End If
            End If
            Return ""
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "获取项目值列表时出错", "", True, True)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 批量新增项目
    ''' </summary>
    ''' <param name="sValues">值列表</param>
    ''' <param name="sSeparator">分隔符</param>
    Sub Qualanix_LotAddItems(ByVal sValues As String, Optional ByVal sSeparator As String = psLotAddItemsSeparator, Optional ByVal bClear As Boolean = False)
        Dim iCount As Integer
        Dim arrList() As String
        Dim i As Integer
        Try
            ' The method returns before the Clear step, so an empty sValues leaves the list
            ' untouched even when bClear is True.
            If String.IsNullOrEmpty(sValues) Then Exit Sub      '如果值为空，直接退出
            If String.IsNullOrEmpty(sSeparator) Then
                sSeparator = psLotAddItemsSeparator
            End If
            If bClear Then      '若按要求，先清空
                Me.Items.Clear()
            End If
            ' Without the separator, the whole string becomes a single item, whatever it contains.
            If sValues.IndexOf(sSeparator) >= 0 Then        '存在分隔符
                ' StringSplitOptions.None keeps empty pieces, which the check below then skips.
                ' For example, "a;;b;" splits into "a", "", "b", "" and adds only "a" and "b".
                arrList = sValues.Split(New String() {sSeparator}, StringSplitOptions.None)
                iCount = arrList.Length - 1
                For i = 0 To iCount
                    If Not String.IsNullOrEmpty(arrList(i)) Then
                        Me.Items.Add(arrList(i))
                    End If
                Next
            Else        '不存在分隔符，将sValues直接作为一个元素添加
                Me.Items.Add(sValues)
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "批量新增选项时出错", "", True, True)
        End Try
    End Sub
#End Region

End Class
