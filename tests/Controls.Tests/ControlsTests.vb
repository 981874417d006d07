Imports System.IO
Imports System.Reflection
Imports MilaRa
Imports SytaTo
Imports BrameTro
Imports TorteVo
Imports ZalreNex

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens the controls' protected event raisers to the tests, as a form's typing, focus and mouse would.</summary>
Public Class TypedTextBox
    Inherits TextBoxEx
    ''' <summary>
    ''' Type raises the protected OnKeyPress with a fresh KeyPressEventArgs and returns its KeyChar
    ''' afterwards, so the caller sees what the box's handler left there; the Typed helper below
    ''' reads ChrW(0) as a refused key.
    ''' </summary>
    Public Function Type(ByVal c As Char) As Char
        Dim e As New KeyPressEventArgs(c)
        OnKeyPress(e)
        Return e.KeyChar
    End Function
    ''' <summary>
    ''' Check sets the text and raises OnValidated directly, so validation runs without focus moving
    ''' away or a form being shown; the result is the epTips error text for this control, "" when
    ''' nothing is wrong.
    ''' </summary>
    Public Function Check(ByVal sText As String) As String
        Text = sText
        OnValidated(EventArgs.Empty)
        Return epTips.GetError(Me)
    End Function
End Class

Public Class TypedComboBox
    Inherits ComboBoxEx
    ''' <summary>
    ''' Same key-press hook as TypedTextBox, so the combo box's typing filter can be driven one
    ''' character at a time.
    ''' </summary>
    Public Function Type(ByVal c As Char) As Char
        Dim e As New KeyPressEventArgs(c)
        OnKeyPress(e)
        Return e.KeyChar
    End Function
    ''' <summary>
    ''' As in TypedTextBox, validation is raised directly and the error tip for this control is
    ''' returned.
    ''' </summary>
    Public Function Check(ByVal sText As String) As String
        Text = sText
        OnValidated(EventArgs.Empty)
        Return epTips.GetError(Me)
    End Function
End Class

Public Class ClickedListBox
    Inherits ListBoxEx
    ''' <summary>
    ''' Raises OnMouseUp with the right button, one click, at point (0,0) and no wheel delta, which
    ''' is what opens the box's context menu in the list box test.
    ''' </summary>
    Public Sub RightClick()
        OnMouseUp(New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
    End Sub
End Class

Public Class ControlsTests

    ''' <summary>
    ''' Feeds s one character at a time and keeps only the characters that come back non-zero,
    ''' giving the text a user would see after typing s: "a1b-C" gives "abC" under C_Letter.
    ''' </summary>
    Private Shared Function Typed(ByVal box As TypedTextBox, ByVal s As String) As String
        Dim r As String = ""
        For Each c As Char In s
            Dim k As Char = box.Type(c)
            If k <> ChrW(0) Then r &= k
        Next
        Return r
    End Function

    <Fact>
    Public Sub ValidatorsAcceptAndRejectByFormat()
        Assert.True(MilaRa2.IsMailAddress("backup.admin@mail.example.com", False))
        Assert.False(MilaRa2.IsMailAddress("backup.admin@", False))
        Assert.True(MilaRa2.IsTelephone("13812345678", False))
        Assert.True(MilaRa2.IsTelephone("010-12345678-123", False))
        Assert.False(MilaRa2.IsTelephone("12-34", False))
        ' The 18-digit number must pass both the check digit and a real month, as the next two
        ' refusals show; a 15-digit number is accepted as well.
        Assert.True(MilaRa2.IsIDCardNo("11010519491231002X", False))
        Assert.True(MilaRa2.IsIDCardNo("110105491231002", False))
        Assert.False(MilaRa2.IsIDCardNo("110105194912310021", False)) ' wrong check digit
        Assert.False(MilaRa2.IsIDCardNo("110105194913310028", False)) ' month 13
        Assert.True(MilaRa2.IsIpAddress("192.168.0.255", False))
        Assert.False(MilaRa2.IsIpAddress("192.168.0.256", False))
        Assert.True(MilaRa2.IsPostalCode("518000", False))
        Assert.False(MilaRa2.IsPostalCode("51800", False))
        Assert.True(MilaRa2.IsUrl("https://www.example.com:8080/a?b=1", False))
        Assert.False(MilaRa2.IsUrl("www example com", False))
        Assert.True(MilaRa2.IsFilePath("D:\Backup\a.txt", False))
        Assert.True(MilaRa2.IsFilePath("\\server\share\a.txt", False))
        ' A path ending in a backslash names no file, so IsFilePath refuses it while IsFolderPath
        ' accepts it; '|' and '*' in a name are refused.
        Assert.False(MilaRa2.IsFilePath("D:\Backup\", False))
        Assert.False(MilaRa2.IsFilePath("D:\Back|up\a.txt", False))
        Assert.True(MilaRa2.IsFolderPath("D:\Backup\", False))
        Assert.True(MilaRa2.IsFolderPath("D:\", False))
        Assert.False(MilaRa2.IsFolderPath("D:\a*b", False))
    End Sub

    <Fact>
    Public Sub TextBoxFiltersTypingByDataType()
        Using box As New TypedTextBox
            ' Each data type filters keys differently: letters of either case, digits only, digits
            ' for postal codes, and a minus sign kept for N_MI.
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.C_Letter
            Assert.Equal("abC", Typed(box, "a1b-C"))
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.N_Number
            Assert.Equal("12", Typed(box, "1a2-"))
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.O_PostalCode
            Assert.Equal("518", Typed(box, "5x18"))
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.N_MI
            Assert.Equal("-1", Typed(box, "-1"))
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxValidationSetsAndClearsTheErrorTip()
        Using box As New TypedTextBox
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.O_Email
            ' A malformed address gives the email format message, and a valid one clears the tip
            ' back to "".
            Assert.Equal("本项目只能输入邮箱地址格式的内容", box.Check("not-a-mail"))
            Assert.Equal("", box.Check("a@b.cn"))
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.O_IP
            Assert.Equal("本项目只能输入IP地址格式的内容", box.Check("1.2.3"))
            box.Qualanix_DataType = TextBoxEx.Qualanix_TextType.O_Folder
            Assert.Equal("", box.Check("D:\Backup\"))
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxTrimsAndChecksLengthAndLimits()
        Using box As New TypedTextBox
            ' With TrimFmt All, "  ab  " is trimmed to "ab" before the length check; 2 is below
            ' MinLength 3, so the message names 3, and the box's text stays trimmed.
            box.Qualanix_TrimFmt = TextBoxEx.Qualanix_TextTrim.All
            box.Qualanix_MinLength = 3
            Assert.Equal("本项目至少应输入 3 个字符", box.Check("  ab  "))
            Assert.Equal("ab", box.Text)
            ' MinLength goes back to 0 so that "11" and "10", two characters each, are judged only
            ' by the limits and not refused for length first.
            box.Qualanix_MinLength = 0
            box.Qualanix_Limits = True
            box.Qualanix_Limits_Mini = 1
            box.Qualanix_Limits_Max = 10
            ' With limits 1 to 10, "11" is out of range while "10" passes, so the upper bound is
            ' inclusive; StartsWith is used because the message continues past this text.
            Assert.StartsWith("您所输入的数值不在有效范围之内", box.Check("11"))
            Assert.Equal("", box.Check("10"))
        End Using
    End Sub

    <Fact>
    Public Sub ComboBoxFiltersValidatesSelectsAndSplits()
        Using box As New TypedComboBox
            box.Qualanix_DataType = ComboBoxEx.Qualanix_TextType.N_MI0
            ' Under N_MI0 a minus typed into the empty box comes back unchanged.
            Assert.Equal("-"c, box.Type("-"c))
            box.Qualanix_DataType = ComboBoxEx.Qualanix_TextType.O_Telephone
            Assert.Equal("本项目只能输入电话号码格式的内容", box.Check("12-34"))
            Assert.Equal("", box.Check("13812345678"))
            box.Qualanix_DataType = ComboBoxEx.Qualanix_TextType.C_All
            ' The string is split on "|" into two items, and Last selects the second, so Text
            ' becomes "1. Windows 身份验证".
            box.Qualanix_AddValues("0. SQL Server 身份验证|1. Windows 身份验证", "|", True, ComboBoxEx.Qualanix_SelectCondition.Last)
            Assert.Equal(2, box.Items.Count)
            Assert.Equal("1. Windows 身份验证", box.Text)
            ' Left selects the item whose text starts with "0."; GetSeparatorStringValue then
            ' splits the selected text at ". ", giving "0" on the default side and "SQL Server
            ' 身份验证" on the right.
            Assert.True(box.Qualanix_Select("0.", ComboBoxEx.Qualanix_SelectCondition.Left))
            Assert.Equal("0", box.Qualanix_GetSeparatorStringValue(". "))
            Assert.Equal("SQL Server 身份验证", box.Qualanix_GetSeparatorStringValue(". ", ComboBoxEx.Qualanix_Position.Right))
            ' Include finds no item containing "Oracle" and returns False; First then selects the
            ' first item and returns True.
            Assert.False(box.Qualanix_Select("Oracle", ComboBoxEx.Qualanix_SelectCondition.Include))
            Assert.True(box.Qualanix_Select(ComboBoxEx.Qualanix_SelectCondition.First))
        End Using
    End Sub

    <Fact>
    Public Sub ListBoxAddsItemsJoinsValuesAndPicksADateTime()
        Using f As New Form, box As New ClickedListBox
            ' The box is put on a shown form so that it exists on screen when its menu and the
            ' date dialog are opened below.
            f.Controls.Add(box)
            f.Show()
            ' "a;;b;" leaves two items once the empty pieces are dropped; Qualanix_ItemValues
            ' joins them with ";".
            box.Qualanix_LotAddItems("a;;b;", ";", True)
            Assert.Equal("a;b", box.Qualanix_ItemValues())
            ' the menu, switched off and on again, can be used
            box.Qualanix_EnableMenu = False
            box.Qualanix_EnableMenu = True
            ' With ItemType DateTime, the right-click menu shows the date-time entry and hides the
            ' file entry.
            box.Qualanix_ItemType = ListBoxEx.ItemType.DateTime
            box.RightClick()
            Assert.True(box.cmsMenu.Enabled)
            Assert.True(box.M_Add_DateTime.Available)
            Assert.False(box.M_Add_File.Available)
            box.cmsMenu.Close()
            ' The menu click does not return until the date dialog closes, since the check right
            ' after it expects the new item; this timer, ticking once after 300 ms, fills the
            ' pickers and presses OK. It is stopped first so it cannot fire twice.
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   Dim dlg As Frm_DateTime = Application.OpenForms.OfType(Of Frm_DateTime).First
                                   dlg.dtpDate.Value = New DateTime(2026, 12, 31)
                                   dlg.dtpTime.Value = New DateTime(2026, 12, 31, 23, 59, 58)
                                   dlg.btnOK.PerformClick()
                               End Sub
            t.Start()
            box.M_Add_DateTime.PerformClick()
            ' The new item takes the date from dtpDate and the time from dtpTime, written as
            ' yyyy-MM-dd HH:mm:ss.
            Assert.Equal("a;b;2026-12-31 23:59:58", box.Qualanix_ItemValues())
            box.SelectedIndex = 0
            box.M_Del_Selected.PerformClick()
            Assert.Equal("b;2026-12-31 23:59:58", box.Qualanix_ItemValues())
            ' Called with True, the list afterwards holds only the new pieces; the two-character
            ' separator ", " keeps "New York" whole.
            box.Qualanix_LotAddItems("New York, Paris", ", ", True)
            Assert.Equal("New York;Paris", box.Qualanix_ItemValues())
        End Using
    End Sub

    <Fact>
    Public Sub CheckedListBoxChecksByRule()
        Using box As New CheckedListBoxEx
            ' On CheckedListBoxEx, Qualanix_ItemValues joins the checked items. CheckOdd checks 1
            ' and 3, and CheckInvert flips every item to give "2;x".
            box.Qualanix_LotAddItems("1,2,3,x", ",", True)
            box.Qualanix_CheckedItems(CheckedListBoxEx.Qualanix_CheckType.CheckOdd)
            Assert.Equal("1;3", box.Qualanix_ItemValues())
            box.Qualanix_CheckedItems(CheckedListBoxEx.Qualanix_CheckType.CheckInvert)
            Assert.Equal("2;x", box.Qualanix_ItemValues())
            ' CheckEven leaves only "2": "x" loses the check it had, so this rule is applied to
            ' all items again rather than added to what was checked.
            box.Qualanix_CheckedItems(CheckedListBoxEx.Qualanix_CheckType.CheckEven)
            Assert.Equal("2", box.Qualanix_ItemValues())
            box.Qualanix_CheckedItems(CheckedListBoxEx.Qualanix_CheckType.CheckNot)
            ' After CheckNot clears every check, LotCheckedItems checks the items named in the
            ' ";"-joined list.
            box.Qualanix_LotCheckedItems("3;x")
            Assert.Equal("3;x", box.Qualanix_ItemValues())
            box.Qualanix_CheckedItems(CheckedListBoxEx.Qualanix_CheckType.CheckAll)
            Assert.Equal("1;2;3;x", box.Qualanix_ItemValues())
        End Using
    End Sub

    <Fact>
    Public Sub HandlingWritesErrorsAndEventsToTheDaysLogFiles()
        ' Each run gets a fresh folder; the trailing "/" is needed because the log paths are built
        ' as this path followed directly by "Log/".
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "log_" & Guid.NewGuid.ToString("N")) & "/"
        Dim h As New Handling("Test")
        ' The private psAppPath field is overwritten through reflection, so the Handling instance
        ' writes its logs under the temporary folder.
        GetType(Handling).GetField("psAppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(h, sDir)
        Dim oError As Exception = Nothing
        Try
            Try
                Throw New IOException("disk full")
            Catch ex As IOException
                oError = ex
            End Try
            ' The error record goes to Qualanix_<name>_yyyyMMdd.Log and the event to
            ' QualanixEvent_<name>_yyyyMMdd.Log, with "Test" as the name passed to the
            ' constructor.
            h.Show(oError, "Backup", "备份时出错", "memo", False, True)
            h.SaveEvent("任务开始", "T01")
            Dim sDay As String = Today.ToString("yyyyMMdd")
            Dim sLog As String = File.ReadAllText(sDir & "Log/Qualanix_Test_" & sDay & ".Log")
            Assert.Contains("错误提示: 备份时出错", sLog)
            Assert.Contains("错误详情: disk full", sLog)
            Assert.Contains("事件内容: 任务开始", File.ReadAllText(sDir & "Log/QualanixEvent_Test_" & sDay & ".Log"))
            ' when the Log folder can't be made, the record goes into the program folder
            Directory.Delete(sDir & "Log", True)
            ' A file named "Log" now takes the folder's place, so the Log folder cannot be created
            ' again.
            File.WriteAllText(sDir & "Log", "")
            h.Show(oError, "Backup", "备份时出错", "memo", False, True)
            Assert.Contains("错误详情: disk full", File.ReadAllText(sDir & "Qualanix_Test_" & sDay & ".Log"))
        Finally
            ' The whole temporary folder is removed even when an assertion fails.
            Directory.Delete(sDir, True)
        End Try
    End Sub
End Class
