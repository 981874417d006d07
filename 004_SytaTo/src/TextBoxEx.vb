' Extends the Windows Forms TextBox with keystroke filtering, a preset selection on focus, and
' checks that run once the control is validated. KeyPress reads Qualanix_DataType and passes each
' typed character through the Text_ filter functions. Each filter returns the character to insert,
' a case-converted one, or 0 for a rejected key. Validated trims the text with Text_Trim, applies
' case with Text_ULCase, then checks minimum length, numeric range and the format for the type, in
' that order; the first failure puts a message on epTips and returns focus, and passing every
' check clears it. Double-clicking a File or Folder box fills it from a picker dialog, and each
' handler reports exceptions through poEx.Show.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports MilaRa.MilaRa2
Imports MilaRa.Mod_Gen

<ToolboxBitmap(GetType(TextBox))> _
Public Class TextBoxEx
    Inherits System.Windows.Forms.TextBox

    ' 程序标题
    Private Const psTitle As String = "Qualanix TextBox"

    ''' <summary>
    ''' Each value picks both the key filter in KeyPress and the check in Validated. C_ values
    ''' filter letters, digits and printable ASCII symbols, and N_Number admits digits only. The
    ''' other N_ values go to Text_NumberEx for sign and decimal-point rules. O_ values accept any
    ''' key and rely on the Validated format check, except O_PostalCode, which takes digits only.
    ''' </summary>
    <DefaultValue(0)> _
    Public Enum Qualanix_TextType
        C_All = 0
        C_UChars = 1
        C_LChars = 2
        C_Letter = 3
        C_Sign = 4
        C_LN = 5
        C_LN_UL = 6
        C_LN_LL = 7
        C_LS = 8
        C_LS_UL = 9
        C_LS_LL = 10
        C_NS = 11
        C_LNS = 12
        C_LNS_UL = 13
        C_LNS_LL = 14
        N_Number = 15
        N_N = 16
        N_P = 17
        N_PI = 18
        N_P0 = 19
        N_PI0 = 20
        N_M = 21
        N_MI = 22
        N_M0 = 23
        N_MI0 = 24
        N_PMI0 = 25
        N_PM = 26
        N_PMI = 27
        N_PM0 = 28
        N_0 = 29
        O_DateTime = 30
        O_Email = 31
        O_Telephone = 32
        O_IDCard = 33
        O_IP = 34
        O_PostalCode = 35
        O_Url = 36
        O_Folder = 37
        O_File = 38
    End Enum

    ''' <summary>
    ''' Picks which ends Text_Trim strips during validation. NotTrim strips neither end, but a
    ''' single-line box still loses its tabs and line breaks.
    ''' </summary>
    Public Enum Qualanix_TextTrim
        LeftTrim = -1
        NotTrim = 0
        RightTrim = 1
        All = 2
    End Enum

    ''' <summary>
    ''' Registers the control with the container, so it is disposed along with it; a Nothing
    ''' container just skips that step.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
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

    ''' <summary>
    ''' Changing the type only affects keys typed and validations run afterwards; text already in
    ''' the box is left as it is.
    ''' </summary>
    Private iDataType As Qualanix_TextType = Qualanix_TextType.C_All
    <Description("文本框数据类型")> _
    <DefaultValue(Qualanix_TextType.C_All)> _
    Public Property Qualanix_DataType() As Qualanix_TextType
        Get
            Return iDataType
        End Get
        Set(ByVal Value As Qualanix_TextType)
            iDataType = Value
        End Set
    End Property

    Private iMinLength As Integer = 0
    <Description("文本框最小长度")> _
    <DefaultValue(0)> _
    Public Property Qualanix_MinLength() As Integer
        Get
            Return iMinLength
        End Get
        Set(ByVal Value As Integer)
            ' Negative lengths are stored as 0, which turns off both the required marker in Resize
            ' and the length check in Validated.
            If Value < 0 Then Value = 0
            iMinLength = Value
        End Set
    End Property

    Private iSelStart As Integer = 0
    <Description("获得焦点时选择起始位置")> _
    <DefaultValue(0)> _
    Public Property Qualanix_SelStart() As Integer
        Get
            Return iSelStart
        End Get
        Set(ByVal Value As Integer)
            ' -1 is the smallest stored value and means GotFocus leaves the caret and selection as
            ' they were; any value from 0 up is used as the selection start.
            If Value < -1 Then Value = -1
            iSelStart = Value
        End Set
    End Property

    Private iSelLength As Integer = -1
    <Description("获得焦点时选择字符长度")> _
    <DefaultValue(-1)> _
    Public Property Qualanix_SelLength() As Integer
        Get
            Return iSelLength
        End Get
        Set(ByVal Value As Integer)
            ' -1 is the smallest stored value and means select from Qualanix_SelStart to the end
            ' of the text, so the defaults 0 and -1 select the whole text on focus.
            If Value < -1 Then Value = -1
            iSelLength = Value
        End Set
    End Property

    Private iTrimFmt As Qualanix_TextTrim = Qualanix_TextTrim.All
    <Description("是否去掉左右空格")> _
    <DefaultValue(Qualanix_TextTrim.All)> _
    Public Property Qualanix_TrimFmt() As Qualanix_TextTrim
        Get
            Return iTrimFmt
        End Get
        Set(ByVal Value As Qualanix_TextTrim)
            iTrimFmt = Value
        End Set
    End Property

    Private bAcceptEsc As Boolean = False
    <Description("是否接受按ESC键关闭父窗体")> _
    <DefaultValue(False)> _
    Public Property Qualanix_AcceptEsc() As Boolean
        Get
            Return bAcceptEsc
        End Get
        Set(ByVal Value As Boolean)
            bAcceptEsc = Value
        End Set
    End Property

    ''' <summary>
    ''' Turns on the range test in Validated, which compares the number against Qualanix_Limits_Mini
    ''' and Qualanix_Limits_Max inclusively. Nothing checks that the minimum is below the maximum,
    ''' so a minimum above the maximum fails every number.
    ''' </summary>
    Private bLimits As Boolean = False
    <Description("是否限制数值范围")> _
    <DefaultValue(False)> _
    Public Property Qualanix_Limits() As Boolean
        Get
            Return bLimits
        End Get
        Set(ByVal Value As Boolean)
            bLimits = Value
        End Set
    End Property

    Private dblLimits_Mini As Double = 0
    <Description("限制数值范围最小值")> _
    <DefaultValue(0)> _
    Public Property Qualanix_Limits_Mini() As Double
        Get
            Return dblLimits_Mini
        End Get
        Set(ByVal Value As Double)
            dblLimits_Mini = Value
        End Set
    End Property

    Private dblLimits_Max As Double = 0
    <Description("限制数值范围最大值")> _
    <DefaultValue(0)> _
    Public Property Qualanix_Limits_Max() As Double
        Get
            Return dblLimits_Max
        End Get
        Set(ByVal Value As Double)
            dblLimits_Max = Value
        End Set
    End Property

    Private sEnterEqual As String = "{Tab}"
    <Description("按回车输入字符")> _
    <DefaultValue("{Tab}")> _
    Public Property Qualanix_EnterEqual() As String
        Get
            Return sEnterEqual
        End Get
        Set(ByVal Value As String)
            sEnterEqual = Value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

    End Sub

    Private Sub TextBoxEx_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Try
            ' Only a start of 0 or more changes the selection. Len gives the whole text length, so
            ' a start of 2 in "abcdef" asks for 6 characters, more than remain, and the box
            ' selects from 2 to the end.
            If iSelStart >= 0 Then
                If iSelLength <= -1 Then
                    Me.SelectionStart = iSelStart
                    Me.SelectionLength = Len(Me.Text)
                Else
                    Me.SelectionStart = iSelStart
                    Me.SelectionLength = iSelLength
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "获得焦点后选取文字时出错", "", False, True)
        End Try
    End Sub

    Private Sub TextBoxEx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            Dim i As Integer
            Dim j As Integer
            j = AscW(e.KeyChar)

            ' Control characters skip the type filter and reach the box unchanged, so Backspace
            ' and Ctrl shortcuts such as copy, cut and paste (codes 3, 24 and 22) work in every
            ' mode. 13 and 27 are the only control codes handled here.
            Select Case j
                Case 0 To 12            ' Null up to form feed
                    Exit Sub
                Case 14 To 26           ' Shift Out up to Sustitute
                    Exit Sub
                Case 28 To 31           ' File Separator up to Unit Separator
                    Exit Sub
                Case 127                ' Delete
                    Exit Sub

                Case 13                 ' Carriage Return
                    If Me.sEnterEqual <> "" Then
                        ' Sends the keystroke string set in Qualanix_EnterEqual. It uses SendKeys
                        ' syntax, and the default "{Tab}" moves focus to the next control. An
                        ' empty string does nothing here.
                        System.Windows.Forms.SendKeys.Send(Me.sEnterEqual)
                    End If
                    Exit Sub

                Case 27                 ' Escape
                    ' Disposes the immediate parent control, which is the form only when the box
                    ' sits directly on it rather than inside a panel or group.
                    If bAcceptEsc Then Me.Parent.Dispose()
                    Exit Sub

            End Select

            ' Most filters call the Text_ functions with 0 as the fallback, so any key outside the
            ' allowed classes ends up as character 0, the rejection value used throughout. A
            ' letter found by the first test ends the handler early, keeping e.KeyChar as typed or
            ' replaced by the converted letter.
            Select Case Me.iDataType
                Case Qualanix_TextType.C_All

                Case Qualanix_TextType.C_UChars
                    ' Without a fallback, non-letters pass unchanged and only lowercase letters
                    ' are converted, so this mode admits every key but letters arrive uppercase:
                    ' 'q' (113) becomes 'Q' (81).
                    j = Text_UChars(j)

                Case Qualanix_TextType.C_LChars
                    ' Likewise every key is admitted, and uppercase letters are lowered: 'Q' (81)
                    ' becomes 'q' (113).
                    j = Text_LChars(j)

                Case Qualanix_TextType.C_Letter
                    ' Letters only; digits, symbols and non-ASCII characters such as CJK text
                    ' become 0.
                    j = Text_Letter(j, 0)

                Case Qualanix_TextType.N_Number
                    ' N_Number matches here, before Case Else, so it takes digits 0-9 only, with
                    ' no sign or decimal point.
                    j = Text_Number(j, 0)

                Case Qualanix_TextType.C_Sign
                    j = Text_Sign(j, 0)

                ' A letter leaves the key as typed and ends the handler; anything else must be a
                ' digit or becomes 0. For example 'x' and '7' pass, while '#' becomes 0.
                Case Qualanix_TextType.C_LN
                    i = Text_Letter(j, 0)
                    If i <> 0 Then Exit Sub
                    j = Text_Number(j, 0)

                Case Qualanix_TextType.C_LN_UL
                    ' With 0 as fallback, Text_UChars returns the uppercase code for any letter
                    ' and 0 otherwise, so a nonzero result is the letter to insert. 'b' (98) gives
                    ' 66 and the box receives 'B'; '5' gives 0 and falls through to the digit
                    ' test.
                    i = Text_UChars(j, 0)
                    If i <> 0 Then
                        e.KeyChar = Chr(i)
                        Exit Sub
                    End If
                    j = Text_Number(j, 0)

                ' Same as C_LN_UL, but letters are lowered before insertion.
                Case Qualanix_TextType.C_LN_LL
                    i = Text_LChars(j, 0)
                    If i <> 0 Then
                        e.KeyChar = Chr(i)
                        Exit Sub
                    End If
                    j = Text_Number(j, 0)

                ' Letters or the printable ASCII symbols accepted by Text_Sign, space included;
                ' digits are rejected.
                Case Qualanix_TextType.C_LS
                    i = Text_Letter(j, 0)
                    If i <> 0 Then Exit Sub
                    j = Text_Sign(j, 0)

                Case Qualanix_TextType.C_LS_UL
                    i = Text_UChars(j, 0)
                    If i <> 0 Then
                        e.KeyChar = Chr(i)
                        Exit Sub
                    End If
                    j = Text_Sign(j, 0)

                Case Qualanix_TextType.C_LS_LL
                    i = Text_LChars(j, 0)
                    If i <> 0 Then
                        e.KeyChar = Chr(i)
                        Exit Sub
                    End If
                    j = Text_Sign(j, 0)

                ' Digits or symbols; letters are rejected.
                Case Qualanix_TextType.C_NS
                    i = Text_Number(j, 0)
                    If i <> 0 Then Exit Sub
                    j = Text_Sign(j, 0)

                ' Letters, digits and symbols together cover printable ASCII 32 to 126, so only
                ' characters outside that range, such as CJK text, are rejected.
                Case Qualanix_TextType.C_LNS
                    i = Text_Letter(j, 0)
                    If i <> 0 Then Exit Sub
                    i = Text_Number(j, 0)
                    If i <> 0 Then Exit Sub
                    j = Text_Sign(j, 0)

                ' Same set as C_LNS, with letters uppercased; C_LNS_LL below lowers them instead.
                Case Qualanix_TextType.C_LNS_UL
                    i = Text_UChars(j, 0)
                    If i <> 0 Then
                        e.KeyChar = Chr(i)
                        Exit Sub
                    End If
                    i = Text_Number(j, 0)
                    If i <> 0 Then Exit Sub
                    j = Text_Sign(j, 0)

                Case Qualanix_TextType.C_LNS_LL
                    i = Text_LChars(j, 0)
                    If i <> 0 Then
                        e.KeyChar = Chr(i)
                        Exit Sub
                    End If
                    i = Text_Number(j, 0)
                    If i <> 0 Then Exit Sub
                    j = Text_Sign(j, 0)

                ' These O_ types take any key; their format is checked only in Validated.
                Case Qualanix_TextType.O_DateTime

                Case Qualanix_TextType.O_Email

                Case Qualanix_TextType.O_IP

                ' Postal codes are limited to digits while typing, and IsPostalCode still checks
                ' the whole value in Validated.
                Case Qualanix_TextType.O_PostalCode
                    j = Text_Number(j, 0)

                Case Qualanix_TextType.O_Telephone

                Case Qualanix_TextType.O_IDCard

                Case Qualanix_TextType.O_Url

                Case Qualanix_TextType.O_Folder

                Case Qualanix_TextType.O_File

                ' Reached by N_N through N_0 and by any value outside the enum. Text_NumberEx adds
                ' sign, leading-zero and decimal-point rules on top of digits.
                Case Else
                    j = Text_NumberEx(j, Qualanix_DataType)
            End Select

            ' ChrW turns the filtered code back into the character that replaces the typed one:
            ' the original key, a converted letter, or 0.
            e.KeyChar = ChrW(j)

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "输入字符时出错", "", False, True)
        End Try
    End Sub

    Private Sub TextBoxEx_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        Try
            ' Only O_File and O_Folder react to a double-click; a cancelled dialog or an empty
            ' result leaves the text alone.
            Select Case Me.Qualanix_DataType
                Case Qualanix_TextType.O_File
                    Dim fdlg As OpenFileDialog
                    Dim strFilter As String
                    Dim strTitle As String
                    Dim strFileSL As String
                    Dim strFileLF As String

                    Dim strReturn As String

                    strFileSL = "所有文件"
                    strFileLF = "*.*"

                    strTitle = "请选择文件"
                    ' Builds the filter "所有文件 (*.*)|*.*", a single entry matching every file,
                    ' which FilterIndex 1 selects.
                    strFilter = strFileSL & " (" & strFileLF & ")|" & strFileLF

                    fdlg = New OpenFileDialog
                    strReturn = ""

                    ' 设置 OpenFileDialog 类的属性值
                    fdlg.Title = strTitle                        '设置对话框标题
                    fdlg.Filter = strFilter                     ' 设置文件类型
                    fdlg.FilterIndex = 1                         ' 设置默认文件类型显示顺序
                    fdlg.RestoreDirectory = True                 ' 保存对话框是否记忆上次打开的目录
                    fdlg.FileName = ""

                    ' 调用 OpenFileDialog 类的 ShowDialog() 方法
                    If fdlg.ShowDialog = DialogResult.OK Then
                        strReturn = fdlg.FileName
                        If strReturn <> "" Then Me.Text = strReturn
                    End If
                    fdlg.Dispose()

                Case Qualanix_TextType.O_Folder
                    Dim fldlg As FolderBrowserDialog
                    Dim strTitle As String
                    Dim strReturn As String

                    strTitle = "请选择文件夹"

                    fldlg = New FolderBrowserDialog
                    strReturn = ""

                    ' 设置 FolderBrowserDialog 类的属性值
                    fldlg.Description = strTitle                 ' 设置对话框标题，用于说明作用

                    ' 调用 FolderBrowserDialog 类的 ShowDialog() 方法
                    If fldlg.ShowDialog() = DialogResult.OK Then
                        strReturn = fldlg.SelectedPath
                        If strReturn <> "" Then Me.Text = strReturn
                    End If
                    fldlg.Dispose()
            End Select
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "选择文件/文件夹时出错", "", False, True)
        End Try
    End Sub

    Private Sub TextBoxEx_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Shows the required marker on an empty box when it is resized, so it appears before
            ' any validation runs. Validated replaces or clears it later.
            If Me.iMinLength > 0 And Me.Text = "" Then
                Me.epTips.SetError(Me, "必填项")
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "调整控件大小时出错", "", False, True)
        End Try
    End Sub

    Private Sub TextBoxEx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        Try
            ' Trimming and case conversion run first, so the later checks see the final text. With
            ' Qualanix_MinLength 3, the input " ab " is trimmed to "ab" and fails with length 2.
            Me.Text_Trim()
            Me.Text_ULCase()

            ' Each failed check sets its message, puts focus back on the box and exits before the
            ' final SetError, so the message stays until a later validation passes.
            If Me.iMinLength > 0 And Me.Text.Length < Me.iMinLength And Me.Text.Length >= 0 Then
                Me.epTips.SetError(Me, "本项目至少应输入 " & Me.iMinLength & " 个字符")
                Me.Focus()
                Exit Sub
            End If

            ' The range check only applies to numeric text, and non-numeric text skips it. Both
            ' limits default to 0, so turning on Qualanix_Limits without setting them rejects
            ' every number except 0.
            If Me.bLimits Then
                If IsNumeric(Me.Text) Then
                    Dim dblNumber As Double = CDbl(Me.Text)
                    ' Both bounds are inclusive: with a minimum of 1 and a maximum of 10, 10
                    ' passes and 10.5 fails.
                    If dblNumber < Me.dblLimits_Mini Or dblNumber > dblLimits_Max Then
                        Me.epTips.SetError(Me, "您所输入的数值不在有效范围之内, 最小值:  " & Me.dblLimits_Mini & ", 最大值:  " & Me.dblLimits_Max)
                        Me.Focus()
                        Exit Sub
                    End If
                End If
            End If

            ' Empty text skips the format checks, so an optional field may be left blank unless
            ' Qualanix_MinLength is set.
            If Not Me.Text = "" Then
                ' Only one format check runs, chosen by the data type. C_ types and values outside
                ' the enum have none beyond the length and range checks.
                Select Case Me.Qualanix_DataType
                    Case Qualanix_TextType.N_Number, _
                        Qualanix_TextType.N_N, _
                        Qualanix_TextType.N_P, _
                        Qualanix_TextType.N_PI, _
                        Qualanix_TextType.N_P0, _
                        Qualanix_TextType.N_PI0, _
                        Qualanix_TextType.N_M, _
                        Qualanix_TextType.N_MI, _
                        Qualanix_TextType.N_M0, _
                        Qualanix_TextType.N_MI0, _
                        Qualanix_TextType.N_PMI0, _
                        Qualanix_TextType.N_PM, _
                        Qualanix_TextType.N_PMI, _
                        Qualanix_TextType.N_PM0, _
                        Qualanix_TextType.N_0

                        ' Text set in code or pasted does not go through KeyPress, so this is
                        ' where such text is tested as a number. The per-type sign and
                        ' decimal-point rules of Text_NumberEx are not repeated here.
                        If Not IsNumeric(Me.Text) Then
                            Me.epTips.SetError(Me, "本项目只能输入数字格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_DateTime
                        If Not IsDate(Me.Text) Then
                            Me.epTips.SetError(Me, "本项目只能输入日期格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_Email
                        If Not IsMailAddress(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入邮箱地址格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_Telephone
                        If Not IsTelephone(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入电话号码格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_IDCard
                        If Not IsIDCardNo(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入身份证号码格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_IP
                        If Not IsIpAddress(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入IP地址格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_PostalCode
                        If Not IsPostalCode(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入邮政编码格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_Url
                        If Not IsUrl(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入网址格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_File
                        If Not IsFilePath(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入文件路径格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If

                    Case Qualanix_TextType.O_Folder
                        If Not IsFolderPath(Me.Text, False) Then
                            Me.epTips.SetError(Me, "本项目只能输入文件夹路径格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                End Select
            End If

            ' Reached only when every applicable check passed, empty optional text included. It
            ' clears any earlier message, such as the required marker set in Resize.
            Me.epTips.SetError(Me, "")
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "文本验证时出错", "", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the code to insert for a key. Lowercase a-z (97-122) moves down 32 to A-Z, and
    ''' uppercase is returned as is. Anything else gets iNewAscii, or stays unchanged when iNewAscii
    ''' is left at -1. If the Catch runs, the function ends without Return and yields 0.
    ''' </summary>
    Private Function Text_UChars(ByVal iKeyAscii As Int32, Optional ByVal iNewAscii As Int32 = -1) As Int32
        Try
            If iKeyAscii >= Asc("a") And iKeyAscii <= Asc("z") Then           'a-z
                Return iKeyAscii - 32
            ElseIf iKeyAscii >= Asc("A") And iKeyAscii <= Asc("Z") Then       'A-Z
                Return iKeyAscii
            Else
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "小写转换成大写字符时出错", "", False, True)
        End Try
    End Function

    ''' <summary>
    ''' Mirror of Text_UChars: A-Z (65-90) moves up 32, so 'M' (77) becomes 'm' (109). Lowercase is
    ''' returned as is, and other keys follow the same iNewAscii fallback.
    ''' </summary>
    Private Function Text_LChars(ByVal iKeyAscii As Int32, Optional ByVal iNewAscii As Int32 = -1) As Int32
        Try
            If iKeyAscii >= Asc("A") And iKeyAscii <= Asc("Z") Then       'A-Z
                Return iKeyAscii + 32
            ElseIf iKeyAscii >= Asc("a") And iKeyAscii <= Asc("z") Then   'a-z
                Return iKeyAscii
            Else
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "大写转换成小写字符时出错", "", False, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns ASCII letters unchanged and applies the iNewAscii fallback to every other code, with
    ''' -1 meaning keep the key. And binds tighter than Or, so the condition reads as (A-Z) Or
    ''' (a-z).
    ''' </summary>
    Private Function Text_Letter(ByVal iKeyAscii As Int32, Optional ByVal iNewAscii As Int32 = -1) As Int32
        Try
            If iKeyAscii >= Asc("A") And iKeyAscii <= Asc("Z") Or _
                iKeyAscii >= Asc("a") And iKeyAscii <= Asc("z") Then
                Return iKeyAscii
            Else
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "过滤掉字母以外的字符时出错", "", False, True)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the ASCII digits 48-57.
    ''' </summary>
    Private Function Text_Number(ByVal iKeyAscii As Int32, Optional ByVal iNewAscii As Int32 = -1) As Int32
        Try
            If iKeyAscii >= Asc("0") And iKeyAscii <= Asc("9") Then
                Return iKeyAscii

            Else
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "过滤掉数字以外的字符时出错", "", False, True)
        End Try
    End Function

    ''' <summary>
    ''' Accepts the printable ASCII ranges 32-47, 58-64, 91-96 and 123-126, which cover space and
    ''' every ASCII punctuation mark. As in Text_Letter, each And pair is grouped before the Or.
    ''' </summary>
    Private Function Text_Sign(ByVal iKeyAscii As Int32, Optional ByVal iNewAscii As Int32 = -1) As Int32
        Try
            If iKeyAscii >= Asc(" ") And iKeyAscii <= Asc("/") Or _
                iKeyAscii >= Asc(":") And iKeyAscii <= Asc("@") Or _
                iKeyAscii >= Asc("[") And iKeyAscii <= Asc("`") Or _
                iKeyAscii >= Asc("{") And iKeyAscii <= Asc("~") Then
                Return iKeyAscii
            Else
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "过滤掉特殊符号以外的字符时出错", "", False, True)
        End Try
    End Function

    ''' <summary>
    ''' Trims spaces according to Qualanix_TrimFmt; NotTrim matches no case here and leaves both
    ''' ends alone.
    ''' </summary>
    Private Sub Text_Trim()
        Try
            Select Case Me.Qualanix_TrimFmt
                Case Qualanix_TextTrim.All
                    Me.Text = Trim(Me.Text)
                Case Qualanix_TextTrim.LeftTrim
                    Me.Text = LTrim(Me.Text)
                Case Qualanix_TextTrim.RightTrim
                    Me.Text = RTrim(Me.Text)
            End Select

            ' In a single-line box every tab, LF and CR is removed anywhere in the text, not only
            ' at the ends, so "a" & vbTab & "b" becomes "ab". Multiline boxes keep them.
            If Not Me.Multiline And Not Me.Text = "" Then
                Me.Text = Me.Text.Replace(vbTab, "")
                Me.Text = Me.Text.Replace(vbLf, "")
                Me.Text = Me.Text.Replace(vbCr, "")
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "去掉文本左右的空格时出错", "", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the case of the case-converting types to the whole text at validation, which also
    ''' covers characters KeyPress never converted, such as pasted ones. Other types keep their
    ''' case.
    ''' </summary>
    Private Sub Text_ULCase()
        Try
            Select Case Me.Qualanix_DataType
                Case Qualanix_TextType.C_UChars, _
                    Qualanix_TextType.C_LN_UL, _
                    Qualanix_TextType.C_LS_UL, _
                    Qualanix_TextType.C_LNS_UL
                    Me.Text = UCase(Me.Text)
                Case Qualanix_TextType.C_LChars, _
                    Qualanix_TextType.C_LN_LL, _
                    Qualanix_TextType.C_LS_LL, _
                    Qualanix_TextType.C_LNS_LL
                    Me.Text = LCase(Me.Text)
            End Select
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "大小写转换时出错", "", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Decides a key for the N_ types from the key and the current trimmed text, returning the code
    ''' to insert or 0. The checks look at the whole text, not the caret or selection, so a sign is
    ''' refused once any text exists, even with the caret at the start. If the Catch runs, the
    ''' function returns 0.
    ''' </summary>
    Private Function Text_NumberEx(ByVal iKeyAscii As Int32, Optional ByVal iType As Qualanix_TextType = Qualanix_TextType.N_PI0) As Int32
        Try
            Dim lngChar As Int32 = iKeyAscii
            Dim strText As String = Me.Text.Trim

            Select Case iKeyAscii
                Case 8                      ' Backspace key.
                    lngChar = iKeyAscii

                Case 13
                    System.Windows.Forms.SendKeys.Send("{tab}")
                    lngChar = 0

                ' Blocks a second leading zero: with the text "0", "+0" or "-0", another 0 is
                ' refused, while "10" accepts it.
                Case 48                     ' 0 key.
                    If strText = "0" Then lngChar = 0                                          ' 0
                    If strText = "+0" Or strText = "-0" Then lngChar = 0                      ' +0, -0

                ' A lone "0" is cleared so the digit replaces it: typing 5 into "0" leaves "5".
                ' After a signed zero the digit is refused, so "-0" cannot grow into "-05" until
                ' the zero is deleted.
                Case 49 To 57               ' 1-9 keys.
                    If strText = "0" Then Me.Text = ""                                      ' 0(x)
                    If strText = "+0" Or strText = "-0" Then lngChar = 0                      ' +0 , -0

                ' + is allowed for N_N, N_P, N_PI, N_P0, N_PI0, N_PMI0, N_PM, N_PMI and N_PM0, and
                ' only into an empty box.
                Case 43                     ' + key.
                    Select Case iType
                        Case Qualanix_TextType.N_N, _
                            Qualanix_TextType.N_P, _
                            Qualanix_TextType.N_PI, _
                            Qualanix_TextType.N_P0, _
                            Qualanix_TextType.N_PI0, _
                            Qualanix_TextType.N_PMI0, _
                            Qualanix_TextType.N_PM, _
                            Qualanix_TextType.N_PMI, _
                            Qualanix_TextType.N_PM0
                            lngChar = iKeyAscii
                        Case Else
                            lngChar = 0
                    End Select
                    If strText <> "" Then lngChar = 0

                ' - is allowed for N_N, N_M, N_MI, N_M0, N_MI0, N_PMI0, N_PM, N_PMI and N_PM0,
                ' again only into an empty box.
                Case 45                     ' - key.
                    Select Case iType
                        Case Qualanix_TextType.N_N, _
                            Qualanix_TextType.N_M, _
                            Qualanix_TextType.N_MI, _
                            Qualanix_TextType.N_M0, _
                            Qualanix_TextType.N_MI0, _
                            Qualanix_TextType.N_PMI0, _
                            Qualanix_TextType.N_PM, _
                            Qualanix_TextType.N_PMI, _
                            Qualanix_TextType.N_PM0
                            lngChar = iKeyAscii
                        Case Else
                            lngChar = 0
                    End Select
                    If strText <> "" Then lngChar = 0

                ' A decimal point is allowed for N_N, N_P, N_P0, N_M, N_M0, N_PM and N_PM0, only
                ' once, and never first or right after a lone sign. For N_PM, typing "-", "0", "."
                ' gives "-0.", while "." into "" or "-" and a second "." into "-0.5" are refused.
                Case 46                     ' . key.
                    Select Case iType

                        Case Qualanix_TextType.N_N, _
                            Qualanix_TextType.N_P, _
                            Qualanix_TextType.N_P0, _
                            Qualanix_TextType.N_M, _
                            Qualanix_TextType.N_M0, _
                            Qualanix_TextType.N_PM, _
                            Qualanix_TextType.N_PM0
                            lngChar = iKeyAscii
                        Case Else
                            lngChar = 0
                    End Select
                    If strText = "" Or strText = "+" Or strText = "-" Then lngChar = 0       ' 不能输入第一个字符 
                    If InStr(strText, ".") > 0 Then lngChar = 0                     ' 只能输入一个小数点

                ' Letters, symbols and all other keys are refused. N_0 appears in none of the sign
                ' or decimal-point lists, so it accepts digits only, still under the zero rules.
                Case Else
                    lngChar = 0                 ' Force the program to ignore other keys.
            End Select

            Text_NumberEx = lngChar

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "过滤掉与数值相关之外的字符时出错", "", False, True)
        End Try

    End Function


End Class
