' A ComboBox that filters each typed key by a chosen character class, then cleans and checks its
' text when it loses focus, with helpers for filling and picking list items. Qualanix_DataType
' drives three paths. KeyPress rewrites or drops each key through the Text_* code filters.
' Validated trims, recases and checks length, numeric range and format. A double-click on the file
' or folder types opens a picker. A failed check sets an epTips message and refocuses the control,
' a pass clears the message with an empty string, and every handler sends its exceptions to
' poEx.Show.
Option Explicit On
Option Compare Binary
Imports System.Windows.Forms

''' <summary>
''' Settings are plain design-time properties whose setters only clamp values; nothing is rechecked
''' when they change, so they take effect at the next key, focus or validation.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.ComboBox))> _
Public Class ComboBoxEx
    Inherits System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Default separator for Qualanix_GetSeparatorStringValue, as in "12. Red".
    ''' </summary>
    Public Const Qualanix_csComboBoxSeparator As String = ". "

    ''' <summary>
    ''' Read by Text_Trim during validation; NotTrim skips trimming, but tabs and line breaks are
    ''' still stripped afterwards.
    ''' </summary>
    <System.ComponentModel.DefaultValue(Qualanix_TextTrim.All)> _
    Public Enum Qualanix_TextTrim
        LeftTrim = -1
        NotTrim = 0
        RightTrim = 1
        All = 2
    End Enum

    ''' <summary>
    ''' Front and Left share -1, and Back and Right share 1, so each pair behaves the same; in
    ''' Qualanix_GetSeparatorStringValue any iPosition other than Right, ALL included, takes the
    ''' part before the first separator.
    ''' </summary>
    Public Enum Qualanix_Position
        Front = -1
        Left = -1
        Back = 1
        Right = 1
        ALL = 2
    End Enum

#Region "文本类型枚举"

    ''' <summary>
    ''' C_ members other than C_All filter or recase letters and symbols per key. N_ members filter
    ''' numbers and must pass IsNumeric on validation. O_ members let keys through (O_PostalCode
    ''' keeps digits only) and are checked only as a whole text on validation.
    ''' </summary>
    <System.ComponentModel.DefaultValue(Qualanix_TextType.C_All)> _
    Public Enum Qualanix_TextType
        '-----------------------
        C_All
        C_UChars
        C_LChars

        C_Letter
        C_Sign

        C_LN
        C_LN_UL
        C_LN_LL

        C_LS
        C_LS_UL
        C_LS_LL

        C_NS

        C_LNS
        C_LNS_UL
        C_LNS_LL

        '-----------------
        N_Number
        N_N
        N_P
        N_PI
        N_P0
        N_PI0

        N_M
        N_MI
        N_M0
        N_MI0

        N_PMI0
        N_PM
        N_PMI
        N_PM0
        N_0

        '-----------------
        O_DateTime

        O_Email
        O_Telephone
        O_IDCard

        O_IP
        O_PostalCode
        O_Url

        O_Folder
        O_File
    End Enum

    ''' <summary>
    ''' Only the string overload of Qualanix_Select uses Equal through UnInclude. First and Last are
    ''' honoured only by the parameterless overload and by Qualanix_AddValues, and NoSelect returns
    ''' True without touching Text.
    ''' </summary>
    <System.ComponentModel.DefaultValue(Qualanix_SelectCondition.Include)> _
    Public Enum Qualanix_SelectCondition
        Equal
        UnEqual

        Left
        Right

        Include
        UnInclude

        First
        Last

        NoSelect
    End Enum
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
     Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If Not (container Is Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    '*****************************************************************************************
    '* 提示信息标题
    '*****************************************************************************************
    Private Const psTitle As String = "Qualanix ComboBox"


    '*****************************************************************************************
    '* 设计时属性
    '*****************************************************************************************
    <System.ComponentModel.DefaultValue(Qualanix_TextType.C_All), System.ComponentModel.Description("下拉列表框数据类型")> _
    Public Property Qualanix_DataType() As Qualanix_TextType
        Get
            Return iDataType
        End Get
        Set(ByVal Value As Qualanix_TextType)
            iDataType = Value
        End Set
    End Property
    ''' <summary>
    ''' Read on every key press, on validation, by Text_ULCase and by the double-click handler;
    ''' changing it mid-edit affects only later keys and checks.
    ''' </summary>
    Private iDataType As Qualanix_TextType = Qualanix_TextType.C_All

    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Description("下拉列表框最小长度")> _
    Public Property Qualanix_MinLength() As Integer
        Get
            Return iMinLength
        End Get
        Set(ByVal Value As Integer)
            ' Negative lengths become 0, and 0 turns off both the length check in Validated and
            ' the required hint in Resize.
            If Value < 0 Then
                Value = 0
            End If
            iMinLength = Value
        End Set
    End Property
    Private iMinLength As Integer = 0

    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Description("获得焦点时选择起始位置")> _
    Public Property Qualanix_SelStart() As Integer
        Get
            Return iSelStart
        End Get
        Set(ByVal Value As Integer)
            ' -1 is the lowest value kept; GotFocus changes the selection only when this is 0 or
            ' more, so -1 leaves the selection as the control sets it.
            If Value < -1 Then
                Value = -1
            End If
            iSelStart = Value
        End Set
    End Property
    Private iSelStart As Integer = 0

    <System.ComponentModel.DefaultValue(-1), System.ComponentModel.Description("获得焦点时选择字符长度")> _
    Public Property Qualanix_SelLength() As Integer
        Get
            Return iSelLength
        End Get
        Set(ByVal Value As Integer)
            ' -1 means select from the start position to the end; with the defaults 0 and -1 the
            ' whole text is selected on focus.
            If Value < -1 Then
                Value = -1
            End If
            iSelLength = Value
        End Set
    End Property
    Private iSelLength As Integer = -1

    <System.ComponentModel.DefaultValue(Qualanix_TextTrim.All), System.ComponentModel.Description("是否去掉左右空格")> _
    Public Property Qualanix_TrimFmt() As Qualanix_TextTrim
        Get
            Return iTrimFmt
        End Get
        Set(ByVal Value As Qualanix_TextTrim)
            iTrimFmt = Value
        End Set
    End Property
    Private iTrimFmt As Qualanix_TextTrim = Qualanix_TextTrim.All

    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("是否接受按ESC键关闭父窗体")> _
    Public Property Qualanix_AcceptEsc() As Boolean
        Get
            Return bAcceptEsc
        End Get
        Set(ByVal Value As Boolean)
            bAcceptEsc = Value
        End Set
    End Property
    ''' <summary>
    ''' When True, Escape in KeyPress disposes Me.Parent, whatever container holds the control.
    ''' </summary>
    Private bAcceptEsc As Boolean = False

    '*****************************************************************************************
    '* 限制数值范围
    '*****************************************************************************************
    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("是否限制数值范围")> _
    Public Property Qualanix_Limits() As Boolean
        Get
            Return bLimits
        End Get
        Set(ByVal Value As Boolean)
            bLimits = Value
        End Set
    End Property
    ''' <summary>
    ''' Enables the inclusive range check in Validated; it applies only when the text is numeric, so
    ''' non-numeric text passes this step.
    ''' </summary>
    Private bLimits As Boolean = False

    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Description("限制数值范围最小值")> _
    Public Property Qualanix_Limits_Mini() As Double
        Get
            Return dblLimits_Mini
        End Get
        Set(ByVal Value As Double)
            dblLimits_Mini = Value
        End Set
    End Property
    ''' <summary>
    ''' Both bounds default to 0, so turning on the range check without setting them accepts only
    ''' the value 0.
    ''' </summary>
    Private dblLimits_Mini As Double = 0

    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Description("限制数值范围最大值")> _
    Public Property Qualanix_Limits_Max() As Double
        Get
            Return dblLimits_Max
        End Get
        Set(ByVal Value As Double)
            dblLimits_Max = Value
        End Set
    End Property
    Private dblLimits_Max As Double = 0


    '*****************************************************************************************
    '* 重绘控件
    '*****************************************************************************************
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaint(e)

    End Sub


    '*****************************************************************************************
    '* Event: ComboBoxEx控件获得焦点时选择字符串
    '*****************************************************************************************
    Private Sub ComboBoxEx_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Try
            ' Example: SelStart 2 and SelLength 3 on "abcdefg" select "cde"; with SelLength -1 the
            ' length asked for is Len(Text) from position 2, which reaches the end.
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
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "获得焦点后选取文字时出错", "", False, True)
        End Try
    End Sub

    '*****************************************************************************************
    '* Event: ComboBoxEx控件输入字符
    '*****************************************************************************************
    Private Sub ComboBoxEx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        ' In the combined types, iFilteredChar holds the first filter's result: nonzero means that
        ' filter accepted or converted the key, and zero passes the key on to the next filter.
        Dim iFilteredChar As Integer, iKeyAscii As Integer

        Try
            'KeyChar（Unicode）转换为Ascii字符码
            iKeyAscii = AscW(e.KeyChar)

            ' Control codes are handled before any type filter and leave the key untouched, so
            ' Backspace (8) and the other control keys work whatever the data type.
            Select Case iKeyAscii
                Case 0 To 12, 14 To 26, 28 To 31, 127
                    Exit Sub
                Case 13
                    ' Enter is turned into a Tab key press so focus moves on; the Enter character
                    ' itself stays in e.KeyChar.
                    Windows.Forms.SendKeys.Send("{tab}")
                    Exit Sub
                Case 27  ' Key Escape
                    ' Escape disposes the parent only when Qualanix_AcceptEsc is set; otherwise it
                    ' passes through unchanged.
                    If bAcceptEsc Then
                        Me.Parent.Dispose()
                    End If
                    Exit Sub
            End Select

            ' A filter called with 0 as iNewAscii returns the key code when the key is in its
            ' class and 0 otherwise, and the final ChrW(0) is how a rejected key is dropped.
            ' C_UChars and C_LChars pass no iNewAscii, so they only change case and let every
            ' other character through.
            Select Case iDataType
                Case Qualanix_TextType.C_All
                    Exit Select
                Case Qualanix_TextType.C_UChars
                    iKeyAscii = Text_UChars(iKeyAscii)
                Case Qualanix_TextType.C_LChars
                    iKeyAscii = Text_LChars(iKeyAscii)
                Case Qualanix_TextType.C_Letter
                    iKeyAscii = Text_Letter(iKeyAscii, 0)
                Case Qualanix_TextType.N_Number
                    iKeyAscii = Text_Number(iKeyAscii, 0)
                Case Qualanix_TextType.C_Sign
                    iKeyAscii = Text_Sign(iKeyAscii, 0)
                Case Qualanix_TextType.C_LN
                    ' A letter gives a nonzero result and exits with the key unchanged; otherwise
                    ' the digit filter decides, so '5' passes and '#' becomes 0.
                    iFilteredChar = Text_Letter(iKeyAscii, 0)
                    If iFilteredChar Then
                        Exit Sub
                    Else
                        iKeyAscii = Text_Number(iKeyAscii, 0)
                    End If
                Case Qualanix_TextType.C_LN_UL
                    ' The case filters return the converted code for any letter, so 'a' (97)
                    ' becomes 65 and is written back as 'A' before exiting; a non-letter gives 0
                    ' and goes on to the digit test.
                    iFilteredChar = Text_UChars(iKeyAscii, 0)
                    If iFilteredChar Then
                        e.KeyChar = Chr(iFilteredChar)
                        Exit Sub
                    Else
                        iKeyAscii = Text_Number(iKeyAscii, 0)
                    End If
                Case Qualanix_TextType.C_LN_LL
                    iFilteredChar = Text_LChars(iKeyAscii, 0)
                    If iFilteredChar Then
                        e.KeyChar = Chr(iFilteredChar)
                        Exit Sub
                    Else
                        iKeyAscii = Text_Number(iKeyAscii, 0)
                    End If
                Case Qualanix_TextType.C_LS
                    iFilteredChar = Text_Letter(iKeyAscii, 0)
                    If iFilteredChar Then
                        Exit Sub
                    Else
                        iKeyAscii = Text_Sign(iKeyAscii, 0)
                    End If
                Case Qualanix_TextType.C_LS_UL
                    iFilteredChar = Text_UChars(iKeyAscii, 0)
                    If iFilteredChar Then
                        e.KeyChar = Chr(iFilteredChar)
                        Exit Sub
                    Else
                        iKeyAscii = Text_Sign(iKeyAscii, 0)
                    End If
                Case Qualanix_TextType.C_LS_LL
                    iFilteredChar = Text_LChars(iKeyAscii, 0)
                    If iFilteredChar Then
                        e.KeyChar = Chr(iFilteredChar)
                        Exit Sub
                    Else
                        iKeyAscii = Text_Sign(iKeyAscii, 0)
                    End If
                ' Digits exit unchanged; any other key must be a symbol in Text_Sign's ranges or
                ' it is dropped.
                Case Qualanix_TextType.C_NS
                    iFilteredChar = Text_Number(iKeyAscii, 0)
                    If iFilteredChar Then
                        Exit Sub
                    Else
                        iKeyAscii = Text_Sign(iKeyAscii, 0)
                    End If
                Case Qualanix_TextType.C_LNS
                    ' Three filters run in turn (letter, then digit, then symbol), and only a key
                    ' that all three reject becomes 0.
                    iFilteredChar = Text_Letter(iKeyAscii, 0)
                    If iFilteredChar Then
                        Exit Sub
                    Else
                        iFilteredChar = Text_Number(iKeyAscii, 0)
                        If iFilteredChar Then
                            Exit Sub
                        Else
                            iKeyAscii = Text_Sign(iKeyAscii, 0)
                        End If
                    End If
                Case Qualanix_TextType.C_LNS_UL
                    iFilteredChar = Text_UChars(iKeyAscii, 0)
                    If iFilteredChar Then
                        e.KeyChar = Chr(iFilteredChar)
                        Exit Sub
                    Else
                        iFilteredChar = Text_Number(iKeyAscii, 0)
                        If iFilteredChar Then
                            Exit Sub
                        Else
                            iKeyAscii = Text_Sign(iKeyAscii, 0)
                        End If
                    End If
                Case Qualanix_TextType.C_LNS_LL
                    iFilteredChar = Text_LChars(iKeyAscii, 0)
                    If iFilteredChar Then
                        e.KeyChar = Chr(iFilteredChar)
                        Exit Sub
                    Else
                        iFilteredChar = Text_Number(iKeyAscii, 0)
                        If iFilteredChar Then
                            Exit Sub
                        Else
                            iKeyAscii = Text_Sign(iKeyAscii, 0)
                        End If
                    End If
                ' These formats accept any key while typing; their content is checked only as a
                ' whole in Validated.
                Case Qualanix_TextType.O_DateTime, Qualanix_TextType.O_Email, Qualanix_TextType.O_Folder, Qualanix_TextType.O_File, Qualanix_TextType.O_IDCard, Qualanix_TextType.O_Telephone, Qualanix_TextType.O_IP, Qualanix_TextType.O_Url
                    Exit Select
                Case Qualanix_TextType.O_PostalCode
                    ' Postal codes keep digits only while typing.
                    iKeyAscii = Text_Number(iKeyAscii, 0)
                Case Else
                    ' The signed and decimal number types go through Text_NumberEx, which also
                    ' looks at the current text.
                    iKeyAscii = Text_NumberEx(iKeyAscii, Qualanix_DataType)
            End Select

            'Ascii字符码转换为KeyChar（Unicode）
            e.KeyChar = ChrW(iKeyAscii)

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "输入字符时出错", "", False, True)
        End Try

    End Sub

    '*****************************************************************************************
    '* Event: 鼠标双击，弹出文件/文件夹选择对话框
    '*****************************************************************************************
    Private Sub ComboBoxEx_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        Try
            ' Only O_File and O_Folder react to a double-click; a cancelled dialog or an empty
            ' result leaves Text as it was.
            Select Case Qualanix_DataType
                Case Qualanix_TextType.O_File
                    ' Using disposes each dialog when its block ends, including on the early
                    ' Return after a cancel.
                    Using oDialog As New OpenFileDialog
                    Dim sValue As String = ""

                    oDialog.Title = "请选择文件"
                    oDialog.Filter = "所有文件 (*.*)|*.*"
                    oDialog.FilterIndex = 1

                    ' RestoreDirectory makes the dialog put the process's current directory back
                    ' after it closes.
                    oDialog.RestoreDirectory = True
                    oDialog.FileName = ""

                    If oDialog.ShowDialog = DialogResult.OK Then
                        sValue = oDialog.FileName
                        If Not sValue = "" Then
                            Me.Text = sValue
                        End If
                    Else
                        Return
                    End If
                    End Using

                Case Qualanix_TextType.O_Folder
                    Using oDialog As New FolderBrowserDialog
                    Dim sValue As String = ""

                    oDialog.Description = "请选择文件夹"
                    If oDialog.ShowDialog = DialogResult.OK Then
                        sValue = oDialog.SelectedPath
                        If Not sValue = "" Then
                            Me.Text = sValue
                        End If
                    End If
                    End Using

                Case Else
                    Return
            End Select

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "选择文件/文件夹时出错", "", False, True)
        End Try
    End Sub

    '*****************************************************************************************
    '* Event: 调整控件大小时触发
    '*****************************************************************************************
    Private Sub ComboBoxEx_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' An empty required field is marked as soon as the control is laid out, before any
            ' input. Validated later replaces or clears this hint.
            If iMinLength > 0 And Me.Text = "" Then
                epTips.SetError(Me, "必填项")
            End If

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "调整控件大小时出错", "", False, True)
        End Try
    End Sub

    '*****************************************************************************************
    '* Event: 申请验证
    '*****************************************************************************************
    Private Sub ComboBoxEx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        Try
            ' Trimming and recasing run first so the checks below see the cleaned text; for
            ' example, with Qualanix_MinLength 3, " ab " becomes "ab" and fails with length 2.
            Text_Trim()

            Text_ULCase()

            If iMinLength > 0 Then
                If Me.Text.Length < iMinLength Then
                    If Me.Text.Length >= 0 Then
                        epTips.SetError(Me, "本项目至少应输入 " & iMinLength & " 个字符")
                        ' A failed check sets its message, puts focus back on the control and
                        ' exits, so later checks and the final clearing are skipped and only one
                        ' message shows at a time.
                        Me.Focus()
                        Exit Sub
                    End If
                End If
            End If

            If bLimits Then
                ' The bounds are inclusive: with Mini 1 and Max 100, the value 100 passes and 150
                ' fails.
                If IsNumeric(Text) Then
                    Dim dblValue As Double = Text
                    If dblValue < dblLimits_Mini Or dblValue > dblLimits_Max Then
                        epTips.SetError(Me, "您所输入的数值不在有效范围之内, 最小值:  " & dblLimits_Mini & ", 最大值:  " & dblLimits_Max)
                        Me.Focus()
                        Exit Sub
                    End If
                End If
            End If

            ' Empty text skips all format checks, so an empty field can only fail through
            ' Qualanix_MinLength.
            If Text <> "" Then
                Select Case Qualanix_DataType
                    ' The key filters look at one key at a time, so the whole text of every N_
                    ' type, N_Number included, must still pass IsNumeric here.
                    Case Qualanix_TextType.N_Number, Qualanix_TextType.N_N, Qualanix_TextType.N_P, Qualanix_TextType.N_PI, Qualanix_TextType.N_P0, Qualanix_TextType.N_PI0, Qualanix_TextType.N_M, Qualanix_TextType.N_MI, _
                        Qualanix_TextType.N_M0, Qualanix_TextType.N_MI0, Qualanix_TextType.N_PMI0, Qualanix_TextType.N_PM, Qualanix_TextType.N_PMI, Qualanix_TextType.N_PM0, Qualanix_TextType.N_0
                        If Not IsNumeric(Me.Text) Then
                            epTips.SetError(Me, "本项目只能输入数字格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_DateTime
                        If Not IsDate(Me.Text) Then
                            epTips.SetError(Me, "本项目只能输入日期格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_Email
                        ' Each format helper gets False as its second argument, and only its
                        ' Boolean result decides whether the error is set.
                        If Not IsMailAddress(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入邮箱地址格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_Telephone
                        If Not IsTelephone(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入电话号码格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_IDCard
                        If Not IsIDCardNo(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入身份证号码格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_IP
                        If Not IsIpAddress(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入IP地址格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_PostalCode
                        If Not IsPostalCode(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入邮政编码格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_Url
                        If Not IsUrl(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入网址格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_File
                        If Not IsFilePath(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入文件路径格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Qualanix_TextType.O_Folder
                        If Not IsFolderPath(Me.Text, False) Then
                            epTips.SetError(Me, "本项目只能输入文件夹路径格式的内容")
                            Me.Focus()
                            Exit Sub
                        End If
                    Case Else
                        Exit Select
                End Select
            End If

            ' Reached only when every check passed; the empty message replaces any earlier error,
            ' including the required hint from Resize.
            epTips.SetError(Me, "")
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "文本验证时出错", "", False, True)
        End Try
    End Sub


    '*****************************************************************************************
    '* 判断数值的有效性
    '* 提示：数值的转换不在此处做，因为从数据库中取出数值后做转换，一旦控件失去焦点后，
    '*        转换的数值又将转换回邮政编码、身份证号码等特殊的数值（即数值不变，格式变化）
    '*****************************************************************************************
    Private Function Text_UChars(ByVal iKeyAscii As Integer, Optional ByVal iNewAscii As Integer = -1) As Integer
        ' Lowercase letters become uppercase by subtracting 32, so 'a' (97) returns 'A' (65).
        ' Uppercase letters are kept, and any other code returns iNewAscii, or the key itself when
        ' iNewAscii is left at -1.
        Try
            ' 小写字母转换成大写字母
            If iKeyAscii >= 97 And iKeyAscii <= 122 Then    'Ascii规定：a-z（97-122），A-Z（65-90）
                Return iKeyAscii - 32
            ElseIf iKeyAscii >= 65 And iKeyAscii <= 90 Then    'Ascii规定：a-z（97-122），A-Z（65-90）
                Return iKeyAscii
            Else
                '将文本框中的Ascii字符码转换为新的Ascii字符码
                '小写字母转换成大写字母时，原来的Ascii字符码还是在文本框中出现，因此需要将Ascii字符码转换为空
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "小写转换成大写字符时出错", "", False, True)
        End Try
    End Function

    Private Function Text_LChars(ByVal iKeyAscii As Integer, Optional ByVal iNewAscii As Integer = -1) As Integer
        ' Mirrors Text_UChars: adding 32 turns 'A' (65) into 'a' (97), lowercase is kept, and
        ' other codes follow the same iNewAscii rule.
        Try
            ' 大写字母转换成小写字母
            If iKeyAscii >= 65 And iKeyAscii <= 90 Then    'Ascii规定：a-z（97-122），A-Z（65-90）
                Return iKeyAscii + 32
            ElseIf iKeyAscii >= 97 And iKeyAscii <= 122 Then    'Ascii规定：a-z（97-122），A-Z（65-90）
                Return iKeyAscii
            Else
                '将文本框中的Ascii字符码转换为新的Ascii字符码
                '大写字母转换成小写字母时，原来的Ascii字符码还是在文本框中出现，因此需要将Ascii字符码转换为空
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "大写转换成小写字符时出错", "", False, True)
        End Try
    End Function

    Private Function Text_Letter(ByVal iKeyAscii As Integer, Optional ByVal iNewAscii As Integer = -1) As Integer
        ' Keeps letters of either case unchanged; with iNewAscii 0, as KeyPress passes it, '7'
        ' returns 0 and 'q' returns 113.
        Try
            ' 判断单个字符是否为在A-Z（65-90）或a-z（97-122）之间的字母
            If (iKeyAscii >= 65 And iKeyAscii <= 90) Or (iKeyAscii >= 97 And iKeyAscii <= 122) Then
                Return iKeyAscii
            Else
                '将文本框中的Ascii字符码转换为新的Ascii字符码
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "过滤掉字母以外的字符时出错", "", False, True)
        End Try
    End Function

    Private Function Text_Number(ByVal iKeyAscii As Integer, Optional ByVal iNewAscii As Integer = -1) As Integer
        ' Digits 48-57 are returned as they are; with iNewAscii 0, anything else returns 0, which
        ' KeyPress also reads as "not a digit" when chaining filters.
        Try
            ' 判断单个字符是否为在0-9（48-57）之间的数字
            If iKeyAscii >= 48 And iKeyAscii <= 57 Then
                Return iKeyAscii
            Else
                '将文本框中的Ascii字符码转换为新的Ascii字符码
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "过滤掉数字以外的字符时出错", "", False, True)
        End Try
    End Function

    Private Function Text_Sign(ByVal iKeyAscii As Integer, Optional ByVal iNewAscii As Integer = -1) As Integer
        ' Covers the printable ASCII characters that are neither letters nor digits, space
        ' included; with iNewAscii 0, '#' (35) passes and 'A' (65) returns 0.
        Try
            ' 判断单个字符是否为在空格-/ （32-47)，:-@（58-64），[-` （91-96）{-~（123-126）之间的特殊符号
            If (iKeyAscii >= 32 And iKeyAscii <= 47) Or (iKeyAscii >= 58 And iKeyAscii <= 64) Or (iKeyAscii >= 91 And iKeyAscii <= 96) Or (iKeyAscii >= 123 And iKeyAscii <= 126) Then
                Return iKeyAscii
            Else
                '将文本框中的Ascii字符码转换为新的Ascii字符码
                If iNewAscii = -1 Then
                    Return iKeyAscii
                Else
                    Return iNewAscii
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "过滤掉特殊符号以外的字符时出错", "", False, True)
        End Try
    End Function

    Private Sub Text_Trim()
        Try
            ' String.Trim removes all white space at both ends, while LTrim and RTrim strip only
            ' spaces.
            Select Case Qualanix_TrimFmt
                Case Qualanix_TextTrim.All : Me.Text = Me.Text.Trim
                Case Qualanix_TextTrim.LeftTrim : Me.Text = LTrim(Me.Text)
                Case Qualanix_TextTrim.RightTrim : Me.Text = RTrim(Me.Text)
                Case Else : Exit Select
            End Select

            ' The tab, line feed and carriage return are removed anywhere in the text, not only at
            ' the ends, so "a", tab, "b" becomes "ab".
            If Me.Text <> "" Then
                '防止复制时带入特殊字符
                Me.Text = Me.Text.Replace(vbTab, "")
                Me.Text = Me.Text.Replace(vbLf, "")
                Me.Text = Me.Text.Replace(vbCr, "")
            End If
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "去掉文本左右的空格时出错", "", False, True)
        End Try
    End Sub

    Private Sub Text_ULCase()
        Try
            ' Runs after Text_Trim in Validated and recases the whole text, which also covers
            ' pasted text that never went through KeyPress; only the UL and LL types change Text.
            Select Case Me.Qualanix_DataType
                Case Qualanix_TextType.C_UChars, Qualanix_TextType.C_LN_UL, Qualanix_TextType.C_LS_UL, Qualanix_TextType.C_LNS_UL
                    Me.Text = UCase(Me.Text)
                Case Qualanix_TextType.C_LN_LL, Qualanix_TextType.C_LChars, Qualanix_TextType.C_LNS_LL, Qualanix_TextType.C_LS_LL
                    Me.Text = LCase(Me.Text)
                Case Else
                    Exit Select
            End Select
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "大小写转换时出错", "", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' KeyPress passes Qualanix_DataType here only for N_N through N_0. A return of 0 drops the key.
    ''' </summary>
    Private Function Text_NumberEx(ByVal iKeyAscii As Integer, Optional ByVal iType As Qualanix_TextType = Qualanix_TextType.N_PI0) As Integer
        Try
            Dim iValue As Integer
            Dim sValue As String

            ' Every check below looks at the whole trimmed text, not the caret position, so a sign
            ' is accepted only while the box is empty, and '.' only once and not as the first
            ' character.
            iValue = iKeyAscii
            sValue = Me.Text.Trim

            Select Case iKeyAscii
                Case 8 : iValue = iKeyAscii
                Case 13 : Windows.Forms.SendKeys.Send("{tab}") : iValue = 0
                Case 48 ' Key 0
                    ' 不允许输入前置0
                    If sValue = "0" Then iValue = 0
                    If sValue = "+0" Or sValue = "-0" Then iValue = 0
                Case 49 To 57 ' Key 1 - 9
                    ' A digit typed onto a lone "0" clears the text first, so "0" then '5' gives
                    ' "5". After "+0" or "-0" digits are dropped, so only '.' can follow, where
                    ' the type allows it.
                    If sValue = "0" Then Text = ""
                    If sValue = "+0" Or sValue = "-0" Then iValue = 0
                Case 43 ' +
                    ' '+' is allowed for N_N, N_P, N_PI, N_P0, N_PI0 and the four N_PM types; N_M,
                    ' N_MI, N_M0, N_MI0 and N_0 reject it.
                    Select Case iType
                        Case Qualanix_TextType.N_N, Qualanix_TextType.N_P, Qualanix_TextType.N_PI, Qualanix_TextType.N_P0, Qualanix_TextType.N_PI0,
                            Qualanix_TextType.N_PMI0, Qualanix_TextType.N_PM, Qualanix_TextType.N_PMI, Qualanix_TextType.N_PM0 : iValue = iKeyAscii
                        Case Else : iValue = 0
                    End Select
                    ' Even an allowed sign is dropped once any text exists, so typing '+' after
                    ' "12" leaves "12".
                    If sValue <> "" Then
                        iValue = 0
                    End If
                Case 45 ' -
                    ' '-' is allowed for N_N, the four N_M types and the four N_PM types; N_P,
                    ' N_PI, N_P0, N_PI0 and N_0 reject it.
                    Select Case iType
                        Case Qualanix_TextType.N_N, Qualanix_TextType.N_M, Qualanix_TextType.N_MI, Qualanix_TextType.N_M0, Qualanix_TextType.N_MI0,
                            Qualanix_TextType.N_PMI0, Qualanix_TextType.N_PM, Qualanix_TextType.N_PMI, Qualanix_TextType.N_PM0 : iValue = iKeyAscii
                        Case Else : iValue = 0
                    End Select
                    If sValue <> "" Then
                        iValue = 0
                    End If
                Case 46 '.
                    ' '.' is allowed for N_N, N_P, N_P0, N_M, N_M0, N_PM and N_PM0; N_PI, N_PI0,
                    ' N_MI, N_MI0, N_PMI, N_PMI0 and N_0 reject it.
                    Select Case iType
                        Case Qualanix_TextType.N_N, Qualanix_TextType.N_P, Qualanix_TextType.N_P0, Qualanix_TextType.N_M,
                            Qualanix_TextType.N_M0, Qualanix_TextType.N_PM, Qualanix_TextType.N_PM0 : iValue = iKeyAscii
                        Case Else : iValue = 0
                    End Select
                    ' The point also needs something before it and no earlier point: "", "+" and
                    ' "-" reject it, and so does "3.1".
                    If sValue = "" Or sValue = "+" Or sValue = "-" Then iValue = 0
                    If InStr(sValue, ".") > 0 Then iValue = 0
                ' Letters, spaces and other symbols always return 0 for these types.
                Case Else : iValue = 0
            End Select

            Return iValue
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "过滤掉与数值相关之外的字符时出错", "", False, True)
        End Try
    End Function

#Region " 下拉列表操作相关 "

    Public Function Qualanix_Select(Optional ByVal iSelectCondition As Qualanix_SelectCondition = Qualanix_SelectCondition.First) As Boolean
        Try
            ' An empty list returns False for every condition, NoSelect included; First and Last
            ' pick an item by copying it into Text.
            If Me.Items.Count <= 0 Then Return False
            Select Case iSelectCondition
                Case Qualanix_SelectCondition.First : Me.Text = Me.Items(0) : Return True
                Case Qualanix_SelectCondition.Last : Me.Text = Me.Items(Me.Items.Count - 1) : Return True
                Case Qualanix_SelectCondition.NoSelect : Return True
                Case Else : Return False
            End Select
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "根据条件在下拉列表框中选中某项时出错", "", False, True)
            Return False
        End Try
    End Function
    Public Function Qualanix_Select(ByVal sValue As String, Optional ByVal iSelectCondition As Qualanix_SelectCondition = Qualanix_SelectCondition.Equal) As Boolean
        Try
            Dim iValue As Integer, iListCnt As Integer
            Dim sTemp As String

            If IsDBNull(sValue) Then Return False

            ' iListCnt is the last index, so -1 means an empty list.
            iListCnt = Me.Items.Count - 1
            If iListCnt < 0 Then Return False

            ' Each condition scans from index 0 and stops at the first match, so when several
            ' items match, the earliest wins; First and Last are not handled here and end in
            ' False.
            Select Case iSelectCondition
                Case Qualanix_SelectCondition.Equal
                    For iValue = 0 To iListCnt
                        sTemp = Me.Items(iValue).ToString
                        ' Under Option Compare Binary this comparison is case-sensitive, so "red"
                        ' does not match "Red".
                        If sTemp = sValue Then
                            Me.Text = sTemp
                            Return True
                        End If
                    Next
                Case Qualanix_SelectCondition.UnEqual
                    For iValue = 0 To iListCnt
                        sTemp = Me.Items(iValue).ToString
                        If sTemp <> sValue Then
                            Me.Text = sTemp
                            Return True
                        End If
                    Next
                Case Qualanix_SelectCondition.Left
                    For iValue = 0 To iListCnt
                        sTemp = Me.Items(iValue).ToString
                        ' Starts-with test: with items "12. Red" and "13. Blue", sValue "13"
                        ' selects "13. Blue". An empty sValue makes IndexOf return 0, so Left and
                        ' Include then pick the first item.
                        If sTemp.IndexOf(sValue) = 0 Then
                            Me.Text = sTemp
                            Return True
                        End If
                    Next
                Case Qualanix_SelectCondition.Right
                    For iValue = 0 To iListCnt
                        sTemp = Me.Items(iValue).ToString
                        ' An empty sValue also satisfies EndsWith for the first item.
                        If sTemp.EndsWith(sValue) Then
                            Me.Text = sTemp
                            Return True
                        End If
                    Next
                Case Qualanix_SelectCondition.Include
                    For iValue = 0 To iListCnt
                        sTemp = Me.Items(iValue).ToString
                        If sTemp.IndexOf(sValue) >= 0 Then
                            Me.Text = sTemp
                            Return True
                        End If
                    Next
                Case Qualanix_SelectCondition.UnInclude
                    For iValue = 0 To iListCnt
                        sTemp = Me.Items(iValue).ToString
                        ' Picks the first item that does not contain sValue; with an empty sValue
                        ' no item qualifies and the method returns False.
                        If sTemp.IndexOf(sValue) < 0 Then
                            Me.Text = sTemp
                            Return True
                        End If
                    Next
                Case Qualanix_SelectCondition.NoSelect : Return True
            End Select

            Return False
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "根据条件在下拉列表框中选中某项时出错", "", False, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits Me.Text on a separator and returns one side: with the default ". ", "12. Red" gives
    ''' "12" for Left and "Red" for Right. When no usable part is found, sDefaultValue is returned
    ''' instead.
    ''' </summary>
    Public Function Qualanix_GetSeparatorStringValue(Optional ByVal sSeparator As String = Qualanix_csComboBoxSeparator, Optional ByVal iPosition As Qualanix_Position = ComboBoxEx.Qualanix_Position.Left, Optional ByVal sFilterStr As String = "", Optional ByVal iTrim As Qualanix_Position = ComboBoxEx.Qualanix_Position.ALL, Optional ByVal sDefaultValue As String = "", Optional ByVal bShowException As Boolean = False) As String
        Dim sResult As String = sDefaultValue

        ' Empty text returns the default untrimmed, before sFilterStr or the separator are looked
        ' at.
        If Me.Text = "" Then Return sDefaultValue

        Try
            Dim iStrLen As Integer, iSepLen As Integer, iPos As Integer
            Dim sStr As String
            Dim sValue As String = Me.Text

            ' The filter string is removed everywhere first, so the separator search runs on the
            ' filtered text.
            If sFilterStr <> "" Then sValue = sValue.Replace(sFilterStr, "")

            ' An empty separator makes IndexOf return 0, so it passes this test and is caught by
            ' the length check after it.
            iPos = sValue.IndexOf(sSeparator) : If iPos < 0 Then Return sDefaultValue
            iSepLen = sSeparator.Length : If iSepLen <= 0 Then Return sDefaultValue
            iStrLen = sValue.Length
            Select Case iPosition
                Case Qualanix_Position.Right
                    ' Right uses the last separator, so "1. 2. X" returns "X", while the Left
                    ' branch uses the first separator and returns "1".
                    iPos = sValue.LastIndexOf(sSeparator)
                    ' A separator at the very end leaves nothing after it, so "12. " gives
                    ' sDefaultValue.
                    If iPos + iSepLen = iStrLen Then
                        sStr = sDefaultValue
                    Else
                        ' The length iStrLen - iPos - iSepLen takes the rest of the text: for "12.
                        ' Red", iPos 2, iSepLen 2 and iStrLen 7 give Substring(4, 3) = "Red".
                        sStr = sValue.Substring(iPos + iSepLen, iStrLen - iPos - iSepLen)
                    End If
                Case Else
                    ' A separator at index 0 leaves nothing before it, so ". Red" gives the
                    ' default.
                    If iPos = 0 Then
                        sStr = sDefaultValue
                    Else
                        sStr = sValue.Substring(0, iPos)
                    End If
            End Select

            ' Trimming applies to whatever part was chosen, including a default taken in the
            ' branches above; Front and Back act as Left and Right because they share their
            ' values.
            Select Case iTrim
                Case Qualanix_Position.Left : sStr = sStr.TrimStart()
                Case Qualanix_Position.Right : sStr = sStr.TrimEnd()
                Case Qualanix_Position.ALL : sStr = sStr.Trim
            End Select

            Return sStr
        Catch ex As Exception
            ' bShowException is passed on to poEx.Show, and any exception ends with the default
            ' returned.
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "按分隔符获取其前或其后的字符串时出错", "", bShowException, True)
            Return sDefaultValue
        End Try
    End Function


    ''' <summary>
    ''' Appends the non-empty parts of sValues, split on sSeparator, to the list, then selects the
    ''' first or last item if asked.
    ''' </summary>
    Public Sub Qualanix_AddValues(ByVal sValues As String, ByVal sSeparator As String, Optional ByVal bClear As Boolean = False, Optional ByVal iSelectCondition As Qualanix_SelectCondition = ComboBoxEx.Qualanix_SelectCondition.First, Optional ByVal bShowException As Boolean = False)
        Try
            ' Nothing happens, not even the clearing, when either string is null or empty.
            If String.IsNullOrEmpty(sValues) Or String.IsNullOrEmpty(sSeparator) Then Exit Sub

            If bClear Then Me.Items.Clear()

            If sValues.IndexOf(sSeparator) >= 0 Then
                Dim i As Integer
                Dim iCnt As Integer
                ' StringSplitOptions.None keeps empty parts and the loop skips them itself, so
                ' "a;;b;" split on ";" adds "a" and "b".
                Dim arr() As String = sValues.Split(New String() {sSeparator}, StringSplitOptions.None)

                iCnt = arr.Length - 1
                For i = 0 To iCnt
                    If String.IsNullOrEmpty(arr(i)) = False Then
                        Me.Items.Add(arr(i))
                    End If
                Next
            Else
                ' Without the separator, the whole string becomes one item.
                Me.Items.Add(sValues)
            End If

            ' Selection covers the whole list, so without bClear, First picks an item that was
            ' already there, not the first new one; other conditions leave Text unchanged.
            Select Case iSelectCondition
                Case Qualanix_SelectCondition.First : Me.Text = Me.Items(0)
                Case Qualanix_SelectCondition.Last : Me.Text = Me.Items(Me.Items.Count - 1)
            End Select
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "批量新增下拉列表项时出错", "", bShowException, True)
        End Try
    End Sub

#End Region


End Class
