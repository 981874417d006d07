' Extends a checked list box with a right-click menu of bulk checking commands, plus helpers that
' add items from, check items from, and read checked items into separator-joined strings. Each
' menu item's click handler passes a matching Qualanix_CheckType to Qualanix_CheckedItems. The
' MouseUp handler decides which menu entries are visible before opening the menu at the cursor.
' Qualanix_ItemSeparator only affects Qualanix_ItemValues output, while the add and check methods
' take their own separator, which defaults to the same semicolon constant. Each routine catches
' its errors and passes them to poEx.Show, so callers get an empty result or a partly applied
' change instead of an exception.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Reflection.MethodBase

<System.Drawing.ToolboxBitmap(GetType(CheckedListBox))> _
Public Class CheckedListBoxEx

    Const psTitle As String = "Qualanix CheckedListBox"

    ''' <summary>
    ''' Every Try block in the class reports failures here, passing the current method name and a
    ''' message text.
    ''' </summary>
    Dim poEx As New MilaRa.Handling("CheckedListBox")

#Region "字段常量"
    ''' <summary>
    ''' The default separator for Qualanix_ItemSeparator, Qualanix_LotAddItems and
    ''' Qualanix_LotCheckedItems.
    ''' </summary>
    Private Const psLotAddItemsSeparator As String = ";"
#End Region

#Region "属性实现"

    Dim bEnableMenu As Boolean = True
    <System.ComponentModel.Description("是否弹出菜单")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property Qualanix_EnableMenu() As Boolean
        Get
            Return bEnableMenu
        End Get
        Set(ByVal value As Boolean)
            ' The setter also enables or disables cmsMenu. The MouseUp handler checks the flag
            ' separately, so the menu never opens while this is False.
            bEnableMenu = value
            If bEnableMenu = False Then
                cmsMenu.Enabled = False
            Else
                cmsMenu.Enabled = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This flag only controls whether the odd and even menu entries are shown. Calling
    ''' Qualanix_CheckedItems with CheckOdd or CheckEven still works while it is False.
    ''' </summary>
    Dim bEnableOddAndEven As Boolean = False
    <System.ComponentModel.DefaultValue(False)>
    <System.ComponentModel.Description("是否可选奇偶项")> _
    Public Property Qualanix_EnableOddAndEven() As Boolean
        Get
            Return bEnableOddAndEven
        End Get
        Set(ByVal value As Boolean)
            bEnableOddAndEven = value
        End Set
    End Property

    ''' <summary>
    ''' When False, Qualanix_ItemValues returns an empty string without reading any items.
    ''' </summary>
    Dim bEnableGetItemValues As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    <System.ComponentModel.Description("是否开启项目取值功能")> _
    Public Property Qualanix_EnableGetItemValues() As Boolean
        Get
            Return bEnableGetItemValues
        End Get
        Set(ByVal value As Boolean)
            bEnableGetItemValues = value
        End Set
    End Property

    Dim sItemSeparator As String = psLotAddItemsSeparator
    <System.ComponentModel.DefaultValue(psLotAddItemsSeparator)>
    <System.ComponentModel.Description("项目值分隔符")> _
    Public Property Qualanix_ItemSeparator() As String
        Get
            ' A null or empty value is replaced with ";" and stored back, so setting "" reads back
            ' as ";". This means Qualanix_ItemValues always appends and strips a non-empty
            ' separator.
            If String.IsNullOrEmpty(sItemSeparator) Then
                sItemSeparator = psLotAddItemsSeparator
            End If
            Return sItemSeparator
        End Get
        Set(ByVal value As String)
            sItemSeparator = value
        End Set
    End Property

#End Region

#Region "事件实现"

    Private Sub CheckedListBoxEx_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            ' Exit Try skips everything below, including showing the menu.
            If bEnableMenu = False Then Exit Try
            If e.Button <> Windows.Forms.MouseButtons.Right Then
                Exit Try
            End If

            ' With no items, every entry and separator is hidden, but the menu is still shown
            ' further down.
            If Me.Items.Count <= 0 Then
                M_Check_ALL.Visible = False
                M_Check_Invert.Visible = False
                M_Check_Not.Visible = False
                M_TSS01.Visible = False
                M_Check_Odd.Visible = False
                M_Check_Even.Visible = False
                M_TSS02.Visible = False
                M_Check_Skip.Visible = False
            Else
                M_Check_ALL.Visible = True
                M_Check_Invert.Visible = True
                M_Check_Not.Visible = True
                If bEnableOddAndEven = True Then
                    M_TSS01.Visible = True
                    M_Check_Odd.Visible = True
                    M_Check_Even.Visible = True
                Else
                    M_TSS01.Visible = False
                    M_Check_Odd.Visible = False
                    M_Check_Even.Visible = False
                End If
                M_TSS02.Visible = True
                M_Check_Skip.Visible = True
            End If

            ' MousePosition is in screen coordinates, which is what this Show overload expects.
            cmsMenu.Show(MousePosition)

        Catch ex As Exception
            poEx.Show(ex, GetCurrentMethod.Name, "弹出菜单时出错", "", True, True)
        End Try
    End Sub

    Private Sub M_Check_ALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Check_ALL.Click
        Qualanix_CheckedItems(Qualanix_CheckType.CheckAll)
    End Sub

    Private Sub M_Check_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Check_Invert.Click
        Qualanix_CheckedItems(Qualanix_CheckType.CheckInvert)
    End Sub

    Private Sub M_Check_Not_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Check_Not.Click
        Qualanix_CheckedItems(Qualanix_CheckType.CheckNot)
    End Sub

    Private Sub M_Check_Odd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Check_Odd.Click
        Qualanix_CheckedItems(Qualanix_CheckType.CheckOdd)
    End Sub

    Private Sub M_Check_Even_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Check_Even.Click
        Qualanix_CheckedItems(Qualanix_CheckType.CheckEven)
    End Sub

    Private Sub M_Check_Skip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Check_Skip.Click
        Qualanix_CheckedItems(Qualanix_CheckType.CheckSkip)
    End Sub

#End Region

    Enum Qualanix_CheckType
        CheckNot = 0
        CheckAll = 1
        CheckInvert = 2
        CheckOdd = 3
        CheckEven = 4
        CheckSkip = 5
    End Enum

#Region "公共方法"

    ''' <summary>
    ''' 按勾选类型选择项目
    ''' </summary>
    ''' <param name="iType">勾选类型</param>
    Public Sub Qualanix_CheckedItems(ByVal iType As Qualanix_CheckType)
        Dim iNow As Integer, iMaxIndex As Integer, sTemp As String
        Try
            iMaxIndex = Me.Items.Count - 1
            If iMaxIndex < 0 Then Exit Try

            ' Each case walks indexes 0 to iMaxIndex and writes the checked state through
            ' SetItemChecked, so ItemCheck fires for each item touched.
            Select Case iType
                Case Qualanix_CheckType.CheckNot
                    For iNow = 0 To iMaxIndex
                        Me.SetItemChecked(iNow, False)
                    Next
                Case Qualanix_CheckType.CheckAll
                    For iNow = 0 To iMaxIndex
                        Me.SetItemChecked(iNow, True)
                    Next
                Case Qualanix_CheckType.CheckInvert
                    For iNow = 0 To iMaxIndex
                        If Me.GetItemChecked(iNow) = True Then
                            Me.SetItemChecked(iNow, False)
                        Else
                            Me.SetItemChecked(iNow, True)
                        End If
                    Next
                Case Qualanix_CheckType.CheckOdd
                    For iNow = 0 To iMaxIndex
                        sTemp = Me.Items(iNow).ToString
                        If IsNumeric(sTemp) Then
                            ' Odd and even are judged by the item's text value, not its position.
                            ' Items "7", "-3" and "x" come out checked, checked and unchecked,
                            ' because -3 Mod 2 gives -1, which is not zero.
                            If Long.Parse(sTemp) Mod 2 <> 0 Then
                                Me.SetItemChecked(iNow, True)
                            Else
                                Me.SetItemChecked(iNow, False)
                            End If
                        Else
                            Me.SetItemChecked(iNow, False)
                        End If
                    Next
                Case Qualanix_CheckType.CheckEven
                    For iNow = 0 To iMaxIndex
                        sTemp = Me.Items(iNow).ToString
                        If IsNumeric(sTemp) Then
                            ' Even mirrors the odd case: "-4" and "0" are checked, and any
                            ' non-numeric item is unchecked.
                            If Long.Parse(sTemp) Mod 2 = 0 Then
                                Me.SetItemChecked(iNow, True)
                            Else
                                Me.SetItemChecked(iNow, False)
                            End If
                        Else
                            Me.SetItemChecked(iNow, False)
                        End If
                    Next
                ' The loop starts at index 1, so item 0 keeps its state and each later item
                ' becomes the opposite of the one before it. Because each step reads the value
                ' just written, four items with item 0 checked end up checked, unchecked, checked,
                ' unchecked.
                Case Qualanix_CheckType.CheckSkip
                    For iNow = 1 To iMaxIndex
                        Me.SetItemChecked(iNow, Not (Me.GetItemChecked(iNow - 1)))
                    Next
            End Select

        Catch ex As Exception
            poEx.Show(ex, GetCurrentMethod.Name, "勾选项目时出错", "", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' This holds the last built result between calls. It is cleared and rebuilt only when the list
    ''' has items.
    ''' </summary>
    Private sItemValues As String = ""

    ''' <summary>
    ''' 获取勾选值 如:A;B;C;D
    ''' </summary>
    Public Function Qualanix_ItemValues() As String
        If bEnableGetItemValues = False Then Return ""
        Dim iNow As Integer, iMaxIndex As Integer
        Try
            If Me.Items.Count > 0 Then
                iMaxIndex = Me.Items.Count - 1
                sItemValues = ""
                For iNow = 0 To iMaxIndex
                    If Me.GetItemChecked(iNow) = True Then
                        ' Every checked item is followed by the separator, and the trailing one is
                        ' cut off below. With A, B, C and only A and C checked, the text builds as
                        ' "A;C;" and returns as "A;C".
                        sItemValues = sItemValues & Me.Items(iNow).ToString & Qualanix_ItemSeparator
                    End If
                Next
                ' When no item is checked, the string stays empty and the function falls through
                ' to return "".
                If String.IsNullOrEmpty(sItemValues) = False Then
                    sItemValues = sItemValues.Substring(0, sItemValues.Length - Qualanix_ItemSeparator.Length)
                    Return sItemValues
                End If
            End If

            Return ""

        Catch ex As Exception
            poEx.Show(ex, GetCurrentMethod.Name, "获取项目值列表时出错", "", True, True)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 批量新增选项
    ''' </summary>
    ''' <param name="sValues">选项值,可以是单个选项值,也可以是以sSeparator分隔开多个选项</param>
    ''' <param name="sSeparator">多个sValues的分隔符</param>
    ''' <param name="bClear">是否先清空好再新增</param>
    Public Sub Qualanix_LotAddItems(ByVal sValues As String, Optional ByVal sSeparator As String = psLotAddItemsSeparator, Optional ByVal bClear As Boolean = False)
        Dim arr() As String
        Dim iNowIndex As Integer, iTotalItem As Integer
        Try
            ' An empty sValues also skips the Clear below, so bClear has no effect unless there is
            ' something to add.
            If String.IsNullOrEmpty(sValues) Then Exit Try
            If String.IsNullOrEmpty(sSeparator) Then
                sSeparator = psLotAddItemsSeparator
            End If
            If bClear = True Then
                Me.Items.Clear()
            End If

            ' If sValues has no separator, the whole string becomes a single item.
            If sValues.IndexOf(sSeparator) >= 0 Then
                ' Splitting with None keeps empty pieces, but the loop skips them, so "a;;b;" adds
                ' only "a" and "b". Duplicates and items already in the list are not filtered.
                arr = sValues.Split(New String() {sSeparator}, StringSplitOptions.None)
                iTotalItem = arr.Length - 1
                For iNowIndex = 0 To iTotalItem
                    If String.IsNullOrEmpty(arr(iNowIndex)) = False Then
                        Me.Items.Add(arr(iNowIndex))
                    End If
                Next
            Else
                Me.Items.Add(sValues)
            End If

        Catch ex As Exception
            poEx.Show(ex, GetCurrentMethod.Name, "批量新增选项时出错", "", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' 批量勾选选项
    ''' </summary>
    ''' <param name="sValues">选项值,可以是单个选项值,也可以是以sSeparator分隔开的字符串</param>
    ''' <param name="sSeparator">多个sValues的分隔符</param>
    Public Sub Qualanix_LotCheckedItems(ByVal sValues As String, Optional ByVal sSeparator As String = psLotAddItemsSeparator)
        Dim iNow As Integer, iMaxIndex As Integer
        Try
            If String.IsNullOrEmpty(sValues) Then Exit Try
            If String.IsNullOrEmpty(sSeparator) Then
                sSeparator = psLotAddItemsSeparator
            End If
            ' Wrapping the list in separators means an item matches only as a whole entry. For
            ' "ab;c", item "a" looks for ";a;" in ";ab;c;" and fails, while "ab" matches.
            sValues = sSeparator & sValues & sSeparator

            iMaxIndex = Me.Items.Count - 1
            For iNow = 0 To iMaxIndex
                ' Items are only ever checked here, never unchecked. Items not named keep their
                ' current state.
                If sValues.IndexOf(sSeparator & Me.Items(iNow).ToString & sSeparator) >= 0 Then
                    Me.SetItemChecked(iNow, True)
                End If
            Next
        Catch ex As Exception
            poEx.Show(ex, GetCurrentMethod.Name, "批量勾选选项时出错", "", True, True)
        End Try
    End Sub

#End Region

End Class
