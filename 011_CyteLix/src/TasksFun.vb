Imports System.Xml
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports QualanixClass.GF
Imports PellaNor.MsSQL

''' <summary>
''' Keeps a list of scheduled tasks of one kind (file backup, database backup or music) in an XML
''' file and loads them into aTasks. It works out each task's next run time, runs a task by index
''' and reports the result by mail or web request. Every reader and writer opens psConfigFile
''' afresh, so the file, not aTasks, holds the stored state. aTasks is refreshed by ReadTasksToArray
''' from the constructor and after SaveTaskInfo.
''' </summary>
Public Class TasksFun

#Region "任务类型与相关枚举变量定义"
    ''' <summary>
    ''' Overwritten in the constructor with the title chosen for the task type, so this default is
    ''' only seen if construction fails before that point.
    ''' </summary>
    Public sTitle As String = "Hctc计划任务"
    ''' <summary>
    ''' Set from gen.IsRegistered() in the constructor. When False, the constructor stops early, so
    ''' the config file is neither created nor read and aTasks stays empty.
    ''' </summary>
    Public IsRegistered As Boolean = False
    ''' <summary>
    ''' Decides which detail block (file or database) is read, saved and executed for every task.
    ''' The constructor assigns it just before the first load, and only when registration succeeds;
    ''' otherwise it keeps BackupFiles.
    ''' </summary>
    Public piTaskType As Qualanix_E_TaskType = Qualanix_E_TaskType.BackupFiles
    ''' <summary>
    ''' Values match the constructor's iTaskType argument, and each one selects its own XML file, so
    ''' tasks of different kinds never share a file.
    ''' </summary>
    Public Enum Qualanix_E_TaskType
        BackupFiles = 1
        BackupDatabase = 2
        PlayMusic = 3
    End Enum
#End Region

#Region "任务管理相关定义"
    ''' <summary>
    ''' Joins task codes in ReadTasksToArray and splits every schedule list (years, months, days,
    ''' hours, minutes, seconds, other times) in GetNextExecuteTime. A task code or a schedule entry
    ''' must therefore not itself contain ';'.
    ''' </summary>
    Public Const Qualanix_csValueSeparator = ";"

    ''' <summary>
    ''' Default only: the constructor replaces it with a per-type file, and a non-empty sConfigFile
    ''' argument replaces that again.
    ''' </summary>
    Public psConfigFile As String = poEx.AppPath() & "\Tasks.xml"

    '任务信息结构体
    Public Structure Qualanix_S_TaskInformation
        ''' <summary>
        ''' Key of the task, written both as the Code attribute and as a child element of the Task
        ''' node. The Code attribute of every TaskDetail, ExecuteTime and Feedback node must equal
        ''' it for the XPath lookups to find them.
        ''' </summary>
        Public sCode As String
        Public sDesc As String
        ''' <summary>
        ''' Only the block matching piTaskType is filled (bfTask for files, bdTask for databases);
        ''' the others stay at their default values.
        ''' </summary>
        Public bfTask As Qualanix_S_BackupFiles
        Public bdTask As Qualanix_S_BackupDatabase
        Public pmTask As Qualanix_S_PlayMusic
        ''' <summary>
        ''' Schedule plus runtime timestamps; ReadTasksToArray and ExecuteTask recompute
        ''' sNextExecuteTime from it instead of trusting the stored value.
        ''' </summary>
        Public ExecuteTime As Qualanix_S_TaskExecuteTime
        Public Feedback As Qualanix_S_TaskResultFeedback
        ''' <summary>
        ''' Read from the Status element, where a non-numeric value gives Normal. ReadTasksToArray
        ''' overrides it with Stoped when no next run time can be found.
        ''' </summary>
        Public iStatus As Qualanix_E_TaskStatus
        Public sMessage As String
    End Structure

    '任务状态变量定义
    Public Enum Qualanix_E_TaskStatus
        ''' <summary>
        ''' Stored as its integer value in the Status element, Normal being 0 and each following
        ''' member one higher.
        ''' </summary>
        Normal
        Waiting
        Running
        Wrong
        Stoped
        Invalid
    End Enum

    ''' <summary>
    ''' Created in the constructor with the per-type title and registration name. Most helper calls
    ''' here (IsRegistered, NetUse, SendMail, UrlGet, UrlPost, FileMD5, EnDes, DeDes, ReplaceEx,
    ''' MaxDayOfMonth) go through it, so it must exist before any other method runs.
    ''' </summary>
    Public gen As QualanixClass.GF
    ''' <summary>
    ''' In-memory task list in file order. Index i lines up with aExecuteStatus(i), and ExecuteTask,
    ''' BackupFiles and BackupDatabase address tasks by that index, so an index stays meaningful
    ''' only until the next ReadTasksToArray.
    ''' </summary>
    Public aTasks() As Qualanix_S_TaskInformation

    ''' <summary>
    ''' Bit mask of Qualanix_E_ExecuteStatus values for the current run of each task. It is reset to
    ''' 0 on load and at the start of each backup, and 0 at the end of a run means nothing was
    ''' flagged.
    ''' </summary>
    Private aExecuteStatus() As Integer

    '任务执行状态
    Public Enum Qualanix_E_ExecuteStatus
        ''' <summary>
        ''' Powers of two, so several outcomes combine in one Integer. The code adds a bit with '+='
        ''' only after testing it with And, which keeps a bit from being added twice. Example:
        ''' Abnormal then Failed gives 3, and SendFeedbackResult adds Stoped to make 11 when no next
        ''' run time exists.
        ''' </summary>
        Abnormal = 1
        Failed = 2
        Successful = 4
        Stoped = 8
    End Enum
#End Region

    '创建对象实例时自动执行的代码
    Public Sub New(Optional ByVal sConfigFile As String = "", Optional iTaskType As Qualanix_E_TaskType = Qualanix_E_TaskType.BackupFiles)

        ' Picks the title, file name and registration identity from iTaskType, then checks
        ' registration and makes sure the XML file exists with an empty Tasks root before loading
        ' the tasks. piTaskType is assigned before ReadTasksToArray because GetTaskInfoToStruct
        ' switches on it to load the right detail block. Any exception is handed to poEx.Show,
        ' leaving whatever state was already set.
        Try
            ' An iTaskType outside the three cases leaves gen unassigned. The gen.IsRegistered
            ' call below then throws and ends in the Catch.
            Select Case iTaskType
                Case Qualanix_E_TaskType.BackupFiles
                    psTitle = "Hctc计划任务之文件备份"
                    psConfigFile = poEx.AppPath() & "\Tasks.BackupFiles.xml"
                    gen = New QualanixClass.GF(psTitle & " - 注册", "", "Qualanix.Tasks.BackupFiles", "", 9, "", "")

                Case Qualanix_E_TaskType.BackupDatabase
                    psTitle = "Hctc计划任务之MS SQL Server数据库备份"
                    psConfigFile = poEx.AppPath() & "\Tasks.BackupDatabase.xml"
                    gen = New QualanixClass.GF(psTitle & " - 注册", "", "Qualanix.Tasks.BackupDatabase", "", 9, "", "")

                Case Qualanix_E_TaskType.PlayMusic
                    psTitle = "Hctc计划任务之闹铃/定时音乐"
                    psConfigFile = poEx.AppPath() & "\Tasks.PlayMusic.xml"
                    gen = New QualanixClass.GF(psTitle & " - 注册", "", "Qualanix.Tasks.PlayMusic", "", 9, "", "")

            End Select
            sTitle = psTitle

            IsRegistered = gen.IsRegistered()
            ' Unregistered instances return here with aTasks empty and piTaskType still at its
            ' BackupFiles default.
            If Not IsRegistered Then Return

            ' A caller-supplied path overrides the per-type file; it is passed through
            ' FmtPathOfXmlFile before use.
            If Not String.IsNullOrEmpty(sConfigFile) Then psConfigFile = FmtPathOfXmlFile(sConfigFile, False)

            ' A missing file is created holding only the root element, so a first run loads zero
            ' tasks instead of failing in XmlDocument.Load.
            If Not System.IO.File.Exists(psConfigFile) Then
                CreateXML(psConfigFile, "<Tasks></Tasks>", True, False)
            End If

            piTaskType = iTaskType

            ' Loaded last, after piTaskType is set, so each task's detail block is read with the
            ' right reader.
            ReadTasksToArray()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "创建对象实例时出错", "", True, True)
        End Try
    End Sub

#Region "任务相关函数定义"
    '读取任务相关配置信息至数组中
    Public Function ReadTasksToArray() As Boolean
        ' Rebuilds aTasks from psConfigFile in two passes. The first collects the Code attribute
        ' of every Task element; the second loads each task through GetTaskInfoToStruct and then
        ' computes its next run time. Returns False when the file has no Tasks root, has no coded
        ' Task elements, or throws. Only the no-task case clears aTasks; a missing root leaves the
        ' previous list in place.
        Dim sThisNodeName As String = ""
        Dim sXmlString As String = ""
        Dim sCodeList As String = ""
        Dim sRowValues() As String
        Dim iMax As Integer, i As Integer

        Try
            Dim oXmlDoc As New XmlDocument()
            oXmlDoc.Load(psConfigFile)

            Dim oNode As XmlNode = oXmlDoc.SelectSingleNode("/Tasks")
            If oNode Is Nothing Then Return False

            ' The reader walks every descendant element, including TaskDetail, ExecuteTime and
            ' Feedback children, but only elements named Task with a non-empty Code attribute add
            ' to the list. Example: two Task nodes coded A and B give 'A;B;'.
            Dim oReader As XmlNodeReader = New XmlNodeReader(oNode)
            While oReader.Read()
                If oReader.NodeType = XmlNodeType.Element Then
                    sThisNodeName = oReader.Name

                    If sThisNodeName = "Task" And Not String.IsNullOrEmpty(oReader.GetAttribute("Code")) Then
                        sCodeList = sCodeList & oReader.GetAttribute("Code") & Qualanix_csValueSeparator
                    End If
                End If
            End While
            oReader.Close()
            oReader = Nothing
            oNode = Nothing

            If Not String.IsNullOrEmpty(sCodeList) Then
                ' Drops the trailing separator, so 'A;B;' becomes 'A;B' and the split below yields
                ' exactly one entry per task.
                sCodeList = sCodeList.Substring(0, sCodeList.Length - Qualanix_csValueSeparator.Length)
            Else
                Erase aTasks '没有任务时清空任务列表
                Return False
            End If

            sRowValues = sCodeList.Split(Qualanix_csValueSeparator)
            ' Split always returns at least one element, so both arrays are resized to the task
            ' count and share the same indexes.
            If sRowValues.Length >= 1 Then
                ReDim aTasks(sRowValues.Length - 1)
                ReDim aExecuteStatus(sRowValues.Length - 1)
            End If
            iMax = aTasks.Length - 1
            For i = 0 To iMax
                ' Each entry is loaded by its code through its own XPath lookup. If two Task nodes
                ' share a code, both entries are filled from the first matching node. A failed
                ' load stores a default structure whose sCode is Nothing.
                aTasks(i) = GetTaskInfoToStruct(sRowValues(i))

                aExecuteStatus(i) = 0
            Next

            For i = 0 To iMax
                ' Runs only after every task is loaded; the NextExecuteTime read from the file is
                ' replaced by one computed against the current time.
                aTasks(i).ExecuteTime.sNextExecuteTime = GetNextExecuteTime(aTasks(i).ExecuteTime)
                ' A default ExecuteTime, such as one left after its XML node failed to load, has
                ' no sCode. GetNextExecuteTime then returns an empty string, so the task is marked
                ' Stoped here.
                If String.IsNullOrEmpty(aTasks(i).ExecuteTime.sNextExecuteTime) Then
                    aTasks(i).iStatus = Qualanix_E_TaskStatus.Stoped
                End If
            Next

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "获取任务信息时出错", "", True, True)
            Return False
        End Try
    End Function

    '获取任务的详细相关配置信息到结构体
    Public Function GetTaskInfoToStruct(ByVal sTaskCode As String) As Qualanix_S_TaskInformation
        ' Loads one task by code. The Task node is turned into JSON with Json.NET so its children
        ' can be read by name. The detail, schedule and feedback parts are then read by their own
        ' methods, each reloading the file. An empty code returns the default structure at once. A
        ' missing Desc or Status child also returns the default structure, while a failure inside
        ' one part reader only leaves that part at its defaults.
        Dim oNull As Qualanix_S_TaskInformation
        Dim oTask As Qualanix_S_TaskInformation
        If String.IsNullOrEmpty(sTaskCode) Then Return oNull

        Try
            oTask = New Qualanix_S_TaskInformation()

            Dim oXmlDoc As New XmlDocument()
            oXmlDoc.Load(psConfigFile)
            Dim oNode As XmlNode = oXmlDoc.SelectSingleNode("/Tasks/Task[@Code='" & sTaskCode & "']")
            ' SerializeXmlNode wraps the node under its element name, so fields are reached
            ' through oJson("Task"). The Code attribute appears as '@Code' and is not read; sCode
            ' comes from the argument instead.
            Dim sJson As String = JsonConvert.SerializeXmlNode(oNode)
            Dim oJson As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(sJson)
            oNode = Nothing
            oXmlDoc = Nothing

            oTask.sCode = sTaskCode
            oTask.sDesc = oJson("Task").Item("Desc").ToString()
            ' IsNumeric also accepts text such as '1.5', which Integer.Parse rejects. That
            ' exception lands in the Catch, and the whole task comes back as the default
            ' structure.
            If IsNumeric(oJson("Task").Item("Status").ToString()) Then
                oTask.iStatus = Integer.Parse(oJson("Task").Item("Status").ToString())
            Else
                oTask.iStatus = Qualanix_E_TaskStatus.Normal
            End If

            ' Only the detail block matching piTaskType is read. It is looked up by the TaskDetail
            ' node's own Code attribute.
            Select Case piTaskType
                Case Qualanix_E_TaskType.BackupFiles
                    oTask.bfTask = GetTask_BackupFiles(sTaskCode)

                Case Qualanix_E_TaskType.BackupDatabase
                    oTask.bdTask = GetTask_BackupDatabase(sTaskCode)

                Case Qualanix_E_TaskType.PlayMusic

            End Select

            oTask.ExecuteTime = GetTask_ExecuteTime(sTaskCode)
            oTask.Feedback = GetTask_ResultFeedback(sTaskCode)

            Return oTask
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "获取任务信息至结构体变量时出错", "", True, True)

            Return oNull
        End Try
    End Function

    '获取任务的详细相关配置信息到结构体
    Public Function GetTaskInfo(ByVal sTaskCode As String) As Qualanix_S_TaskInformation
        ' Finds a task in the in-memory list by code and returns the first match. Because the
        ' structure is a value type, the caller gets a copy, and changes to it reach neither
        ' aTasks nor the file until it is passed to SaveTaskInfo. Returns the default structure
        ' when the list is empty or the code is absent.
        Dim oNull As Qualanix_S_TaskInformation
        Dim i, iMax As Int32

        Try
            ' IsArray is False for a list that was erased or never filled.
            If Not IsArray(aTasks) Then Return oNull
            If aTasks.Length <= 0 Then Return oNull

            iMax = aTasks.Length - 1
            For i = 0 To iMax
                If sTaskCode = aTasks(i).sCode Then
                    Return aTasks(i)
                End If
            Next

            Return oNull
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "获取任务信息时出错", "", True, True)

            Return oNull
        End Try
    End Function

    '保存任务信息至配置文件中
    Public Function SaveTaskInfo(ByVal oTask As Qualanix_S_TaskInformation) As Boolean
        ' Replaces a task in the file. The whole Task node with this code is removed, including
        ' its detail, schedule and feedback children. A fresh Task node holding Code, Desc and
        ' Status is appended at the end of Tasks and saved, then each part writer adds its own
        ' child and saves again. The closing ReadTasksToArray reloads the list, so the saved task
        ' moves to the last index and every run status resets to 0.
        Try
            Dim oXmlDoc As New XmlDocument()
            Dim oNode As XmlNode, oElement As XmlElement, oSubElement As XmlElement
            Dim sThisValue As String = ""

            ' The removal works on the file before it is loaded here, so the document below no
            ' longer contains the old node or any of its children.
            RemoveXmlElement(psConfigFile, "/Tasks/Task[@Code='" & oTask.sCode & "']", "all", False)
            oXmlDoc.Load(psConfigFile)
            oNode = oXmlDoc.SelectSingleNode("/Tasks")
            If oNode Is Nothing Then Return False

            oElement = oXmlDoc.CreateElement("Task")
            oElement.SetAttribute("Code", oTask.sCode)

            oSubElement = oXmlDoc.CreateElement("Code")
            oSubElement.InnerText = oTask.sCode
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("Desc")
            oSubElement.InnerText = oTask.sDesc
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("Status")
            ' The enum is written as its integer, matching the numeric parse in
            ' GetTaskInfoToStruct.
            oSubElement.InnerText = oTask.iStatus
            oElement.AppendChild(oSubElement)

            oNode.AppendChild(oElement)
            oXmlDoc.Save(psConfigFile)

            ' Each part writer finds its parent Task node through its own sCode field.
            ' bfTask.sCode, bdTask.sCode, ExecuteTime.sCode and Feedback.sCode must therefore
            ' equal oTask.sCode. Otherwise that writer returns False and its part is lost, while
            ' this method still returns True.
            Select Case piTaskType
                Case Qualanix_E_TaskType.BackupFiles
                    SaveTask_BackupFiles(oTask.bfTask)

                Case Qualanix_E_TaskType.BackupDatabase
                    SaveTask_BackupDatabase(oTask.bdTask)

                Case Qualanix_E_TaskType.PlayMusic

            End Select
            SaveTask_ExecuteTime(oTask.ExecuteTime)
            SaveTask_ResultFeedback(oTask.Feedback)

            ' Reloads after all writes so aTasks matches the file, with next run times recomputed.
            ReadTasksToArray()

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存任务信息至配置文件中时出错", "", True, True)

            Return False
        End Try
    End Function

    '执行任务
    Public Sub ExecuteTask(ByVal iTaskIndex As Int32)
        ' Runs the task at iTaskIndex and then records its run times. sExecuteTime is set before
        ' the backup because SendFeedbackResult, called from inside the backup methods, reports it
        ' as the start time. The last and next times are updated afterwards, in memory and in the
        ' file's ExecuteTime node. An index outside aTasks throws and is handed to poEx.Show.
        Try
            aTasks(iTaskIndex).ExecuteTime.sExecuteTime = poEx.FmtDateTime(Now(), True, "YYYY-MM-DD HH:NN:SS", False)

            ' The backup method is chosen by piTaskType, which is the same for every task of this
            ' instance.
            Select Case piTaskType
                Case Qualanix_E_TaskType.BackupFiles
                    BackupFiles(iTaskIndex)

                Case Qualanix_E_TaskType.BackupDatabase
                    BackupDatabase(iTaskIndex)

                Case Qualanix_E_TaskType.PlayMusic

            End Select
            aTasks(iTaskIndex).ExecuteTime.sLastExecuteTime = aTasks(iTaskIndex).ExecuteTime.sExecuteTime
            ' Computed against the current time after the run, so a run that ends after a
            ' scheduled slot moves on to the first slot still in the future.
            aTasks(iTaskIndex).ExecuteTime.sNextExecuteTime = GetNextExecuteTime(aTasks(iTaskIndex).ExecuteTime)

            ' SetXmlElement updates the two child elements separately, leaving the schedule lists
            ' in the node as they are.
            SetXmlElement(psConfigFile, "/Tasks/Task[@Code='" & aTasks(iTaskIndex).sCode & "']/ExecuteTime", "LastExecuteTime", aTasks(iTaskIndex).ExecuteTime.sLastExecuteTime, False, False)
            SetXmlElement(psConfigFile, "/Tasks/Task[@Code='" & aTasks(iTaskIndex).sCode & "']/ExecuteTime", "NextExecuteTime", aTasks(iTaskIndex).ExecuteTime.sNextExecuteTime, False, False)
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "执行任务时出错", "", True, True)

        End Try
    End Sub

#Region "执行备份文件任务相关函数定义"
    '备份文件相关结构体
    Public Structure Qualanix_S_BackupFiles
        Public sCode As String
        Public sDesc As String
        ''' <summary>
        ''' When True, the backup method starts a 60-second system shutdown after the run, and the
        ''' feedback report says so.
        ''' </summary>
        Public bCompleteShutdown As Boolean
        ''' <summary>
        ''' Chooses how CopyFile decides whether to copy over an existing destination file.
        ''' </summary>
        Public iBackupType As Qualanix_E_BackupFilesType
        ''' <summary>
        ''' Folder copies sSrcPath recursively, or only the entries in sOnlyBackupDoc when that is
        ''' set. File copies the single file sSrcPath to the full file path sDstPath.
        ''' </summary>
        Public iDataType As Qualanix_E_BackupFilesDataType
        ''' <summary>
        ''' Share makes BackupFiles call gen.NetUse with the Src mapped drive, path and account
        ''' before copying, and optionally disconnect afterwards.
        ''' </summary>
        Public iSrcMedia As Qualanix_E_BackupFilesMedia
        Public sSrcPath As String
        Public sSrcMappedDrive As String
        Public sSrcMappedPath As String
        Public sSrcUserID As String
        Public sSrcUserPwd As String
        Public bSrcDisConnAndReConn As Boolean
        Public bSrcAutoDisconnect As Boolean
        Public iDstMedia As Qualanix_E_BackupFilesMedia
        Public sDstPath As String
        Public sDstMappedDrive As String
        Public sDstMappedPath As String
        Public sDstUserID As String
        Public sDstUserPwd As String
        Public bDstDisConnAndReConn As Boolean
        Public bDstAutoDisconnect As Boolean
        ''' <summary>
        ''' '|'-separated name fragments, split into aNotBackupFolderNameContainChars at the start
        ''' of each run. A subfolder whose lower-cased name contains any fragment is skipped
        ''' together with everything beneath it.
        ''' </summary>
        Public sNotBackupFolderNameContainChars As String
        ''' <summary>
        ''' Same format as the folder list, applied to file names; a file whose lower-cased name
        ''' contains any fragment is not copied.
        ''' </summary>
        Public sNotBackupFileNameContainChars As String
        ''' <summary>
        ''' Extensions wrapped in '|', such as '|.tmp|.log|'. CopyDir searches for '|' plus the
        ''' extension plus '|', so an entry lacking a pipe on either side never matches. Files with
        ''' a listed extension are skipped.
        ''' </summary>
        Public sNotBackupExt As String
        ''' <summary>
        ''' Same format as sNotBackupExt; when non-empty, only files whose extension is listed are
        ''' copied.
        ''' </summary>
        Public sOnlyBackupExt As String
        ''' <summary>
        ''' Megabytes: files smaller than this are skipped. Example: '0.5' gives 524288 bytes, so a
        ''' 100000-byte file is not copied.
        ''' </summary>
        Public sSizeLT As String                'size_little_than
        ''' <summary>
        ''' Megabytes: files larger than this are skipped. Example: '10' gives 10485760 bytes.
        ''' </summary>
        Public sSizeGT As String                'size_great_than
        ''' <summary>
        ''' Date text: files last written before this moment are skipped.
        ''' </summary>
        Public sLMTimeLT As String              'last_write_time_little_than
        ''' <summary>
        ''' Date text: files last written after this moment are skipped, so with sLMTimeLT it keeps
        ''' only files inside the window.
        ''' </summary>
        Public sLMTimeGT As String              'last_write_time_great_than
        ''' <summary>
        ''' ';'-separated files or folders. When set, a Folder task copies only these entries
        ''' instead of the whole sSrcPath.
        ''' </summary>
        Public sOnlyBackupDoc As String
        ''' <summary>
        ''' ';'-separated lower-case full paths of files or folders to leave out. They are matched
        ''' exactly against the full name, so a folder listed here is skipped with all its content.
        ''' </summary>
        Public sNotBackupDoc As String

        ''' <summary>
        ''' Filled by BackupFiles from the matching string fields at the start of each run. CopyDir
        ''' reads them only when the string field is non-empty.
        ''' </summary>
        Public aNotBackupFolderNameContainChars() As String
        Public aNotBackupFileNameContainChars() As String

        '执行结果统计数据（非配置数据）
        Public iFolderCount As Integer
        ''' <summary>
        ''' Run counters reset at the start of BackupFiles. iFolderCount counts subfolders entered
        ''' by CopyDir; iFolderCount_Create counts folders created by CopyDir or CopyFile.
        ''' </summary>
        Public iFolderCount_Create As Integer

        ''' <summary>
        ''' Every file that reaches CopyFile's copy stage counts here, whether or not it is actually
        ''' copied. The AddNew and Update counters count only real copies, and a Full copy counts in
        ''' both.
        ''' </summary>
        Public iFileCount As Integer
        Public iFileSize As Int64
        Public iFileCount_AddNew As Integer
        Public iFileCount_Update As Integer
        Public iFileSize_AddNew As Int64
        Public iFileSize_Update As Int64
    End Structure

    '备份数据源枚举变量定义
    Public Enum Qualanix_E_BackupFilesDataType
        ''' <summary>
        ''' Stored as integers in the DataType element: Folder is 1, File is 2.
        ''' </summary>
        Folder = 1
        File
    End Enum

    '备份数据源枚举变量定义
    Public Enum Qualanix_E_BackupFilesMedia
        ''' <summary>
        ''' Stored as integers in SrcMedia and DstMedia: Local is 1, Share is 2.
        ''' </summary>
        Local = 1
        Share
    End Enum

    '备份的数据类型枚举变量定义
    Public Enum Qualanix_E_BackupFilesType
        ''' <summary>
        ''' Full (0) copies every file. The three differential modes copy when the MD5 results
        ''' differ, when last-write time or length differ, or only when the destination is missing.
        ''' Any other stored value falls to Case Else and behaves like Full.
        ''' </summary>
        Full = 0
        Defferential_MD5
        Defferential_Modify
        Defferential_AddNew
    End Enum

    '执行备份文件任务
    Public Sub BackupFiles(ByVal iIndex As Int32)
        ' Runs one file-backup task. It resets the counters and status, connects shares, copies
        ' and disconnects shares, then sends feedback and may schedule a shutdown. The inner Try
        ' keeps a copy failure from skipping the feedback: it sets Failed and logs, and the
        ' feedback and shutdown steps still run. Single-file failures only set Abnormal, while a
        ' missing Folder source or a failed File copy sets Failed.
        Try
            Try
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]任务启动", "")
                aExecuteStatus(iIndex) = 0

                aTasks(iIndex).bfTask.iFolderCount = 0
                aTasks(iIndex).bfTask.iFolderCount_Create = 0

                aTasks(iIndex).bfTask.iFileCount = 0
                aTasks(iIndex).bfTask.iFileSize = 0
                aTasks(iIndex).bfTask.iFileCount_AddNew = 0
                aTasks(iIndex).bfTask.iFileCount_Update = 0
                aTasks(iIndex).bfTask.iFileSize_AddNew = 0
                aTasks(iIndex).bfTask.iFileSize_Update = 0

                ' Shares are connected before any path is tested, so sSrcPath and sDstPath can
                ' point into the mapped drives.
                If aTasks(iIndex).bfTask.iSrcMedia = Qualanix_E_BackupFilesMedia.Share Then
                    gen.NetUse(aTasks(iIndex).bfTask.sSrcMappedDrive, aTasks(iIndex).bfTask.sSrcMappedPath, aTasks(iIndex).bfTask.sSrcUserID, aTasks(iIndex).bfTask.sSrcUserPwd, False, False, aTasks(iIndex).bfTask.bSrcDisConnAndReConn, 60000, False)
                End If

                If aTasks(iIndex).bfTask.iDstMedia = Qualanix_E_BackupFilesMedia.Share Then
                    gen.NetUse(aTasks(iIndex).bfTask.sDstMappedDrive, aTasks(iIndex).bfTask.sDstMappedPath, aTasks(iIndex).bfTask.sDstUserID, aTasks(iIndex).bfTask.sDstUserPwd, False, False, aTasks(iIndex).bfTask.bDstDisConnAndReConn, 60000, False)
                End If

                ' The split arrays must be ready before CopyDir runs, because its name filters
                ' index into them.
                If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupFolderNameContainChars) Then
                    aTasks(iIndex).bfTask.aNotBackupFolderNameContainChars = aTasks(iIndex).bfTask.sNotBackupFolderNameContainChars.Split("|")
                End If
                If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupFileNameContainChars) Then
                    aTasks(iIndex).bfTask.aNotBackupFileNameContainChars = aTasks(iIndex).bfTask.sNotBackupFileNameContainChars.Split("|")
                End If

                Dim sDstFile As String, aFiles() As String
                Dim iMax As Int32, i As Int32
                Select Case aTasks(iIndex).bfTask.iDataType
                    Case Qualanix_E_BackupFilesDataType.Folder
                        If Not IO.Directory.Exists(aTasks(iIndex).bfTask.sSrcPath) Then
                            aExecuteStatus(iIndex) = Qualanix_E_ExecuteStatus.Failed
                        Else
                            ' With no explicit list the whole source tree is copied; otherwise
                            ' only the listed entries are processed, and entries that are neither
                            ' an existing file nor an existing folder are passed over.
                            If String.IsNullOrEmpty(aTasks(iIndex).bfTask.sOnlyBackupDoc) Then
                                CopyDir(iIndex, aTasks(iIndex).bfTask.sSrcPath, aTasks(iIndex).bfTask.sDstPath)
                            Else
                                aFiles = aTasks(iIndex).bfTask.sOnlyBackupDoc.Split(";")
                                iMax = aFiles.Length - 1
                                For i = 0 To iMax
                                    If IO.File.Exists(aFiles(i)) Then
                                        ' The destination is what gen.ReplaceEx returns for the
                                        ' entry given sSrcPath and sDstPath. sDstPath is also
                                        ' passed as the root for long-path redirection.
                                        sDstFile = gen.ReplaceEx(aFiles(i), aTasks(iIndex).bfTask.sSrcPath, aTasks(iIndex).bfTask.sDstPath, False, False)
                                        If Not CopyFile(iIndex, aFiles(i), sDstFile, aTasks(iIndex).bfTask.sDstPath, aTasks(iIndex).bfTask.iBackupType) Then
                                            If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                                                aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                                            End If
                                        End If
                                    ElseIf IO.Directory.Exists(aFiles(i)) Then
                                        ' Before a folder entry is mapped, both roots get a
                                        ' trailing backslash. The change is stored on the task, so
                                        ' later entries in the same list also see the slashed
                                        ' roots.
                                        If aTasks(iIndex).bfTask.sSrcPath.LastIndexOf("\") + 1 <> aTasks(iIndex).bfTask.sSrcPath.Length Then
                                            aTasks(iIndex).bfTask.sSrcPath &= "\"
                                        End If
                                        If aTasks(iIndex).bfTask.sDstPath.LastIndexOf("\") + 1 <> aTasks(iIndex).bfTask.sDstPath.Length Then
                                            aTasks(iIndex).bfTask.sDstPath &= "\"
                                        End If

                                        sDstFile = gen.ReplaceEx(aFiles(i), aTasks(iIndex).bfTask.sSrcPath, aTasks(iIndex).bfTask.sDstPath, False, False)
                                        CopyDir(iIndex, aFiles(i), sDstFile)
                                    End If
                                Next
                            End If
                        End If

                    Case Qualanix_E_BackupFilesDataType.File
                        ' A File task copies sSrcPath straight to sDstPath with an empty root, so
                        ' an over-long destination is redirected under the drive's own exception
                        ' folder.
                        If Not CopyFile(iIndex, aTasks(iIndex).bfTask.sSrcPath, aTasks(iIndex).bfTask.sDstPath, "", aTasks(iIndex).bfTask.iBackupType) Then
                            aExecuteStatus(iIndex) = Qualanix_E_ExecuteStatus.Failed
                        End If

                End Select

                ' Only shares flagged for auto-disconnect, whose mapped drive still exists as a
                ' directory, are released.
                If aTasks(iIndex).bfTask.iSrcMedia = Qualanix_E_BackupFilesMedia.Share Then
                    If aTasks(iIndex).bfTask.bSrcAutoDisconnect Then
                        If IO.Directory.Exists(aTasks(iIndex).bfTask.sSrcMappedDrive) Then
                            gen.NetUse(aTasks(iIndex).bfTask.sSrcMappedDrive, 60000, False)
                        End If
                    End If
                End If

                If aTasks(iIndex).bfTask.iDstMedia = Qualanix_E_BackupFilesMedia.Share Then
                    If aTasks(iIndex).bfTask.bDstAutoDisconnect Then
                        If IO.Directory.Exists(aTasks(iIndex).bfTask.sDstMappedDrive) Then
                            gen.NetUse(aTasks(iIndex).bfTask.sDstMappedDrive, 60000, False)
                        End If
                    End If
                End If

            Catch ex As Exception
                ' Any exception that escaped the copy steps marks Failed once; the share
                ' disconnects above are skipped in that case.
                If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Failed) = 0 Then
                    aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Failed
                End If
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]执行备份文件任务时异常", ex.Message)
            End Try
            ' Feedback is attempted only when the task has a non-zero condition mask;
            ' SendFeedbackResult itself decides whether the outcome matches that mask.
            If aTasks(iIndex).Feedback.iCondition > 0 Then SendFeedbackResult(iIndex, aExecuteStatus(iIndex), aTasks(iIndex).bfTask.bCompleteShutdown)
            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]任务完成", "")

            ' The shutdown comes after the feedback and the completion log entry, so both are
            ' issued before the delay starts.
            If aTasks(iIndex).bfTask.bCompleteShutdown Then
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]60秒后关闭计算机", "")
                Shutdown(60)
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "执行备份文件任务时出错", "", True, True)
            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]执行备份文件任务时出错", ex.Message)
        End Try
    End Sub

    '复制文件夹
    Public Function CopyDir(ByVal iIndex As Integer, ByVal sSrcDir As String, ByVal sDstDir As String) As Boolean
        ' Recursively copies sSrcDir to sDstDir for task iIndex, applying the task's filters to
        ' each file and subfolder. Each file is handled in its own Try, so one failing file sets
        ' Abnormal and the loop goes on. Returns False only when the source is missing or the
        ' destination folder is absent after creation. Callers here ignore the return value and
        ' rely on the Abnormal bit, and the outer Catch also returns True.
        Dim oSubFile As System.IO.FileInfo, oSubDir As System.IO.DirectoryInfo
        Dim sThisFileExtension As String, sConKeyDoc As String
        Dim bContinueCopy As Boolean
        Dim iMax As Integer, i As Integer
        Dim iThisFileSize As Long
        Try
            If Not System.IO.Directory.Exists(sSrcDir) Then
                If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                    aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                End If
                Return False
            End If

            Dim oSrcDir As New System.IO.DirectoryInfo(sSrcDir)

            ' A newly created destination counts toward iFolderCount_Create. The second check
            ' returns False with Abnormal set if the folder is still absent.
            If Not IO.Directory.Exists(sDstDir) Then
                IO.Directory.CreateDirectory(sDstDir)
                aTasks(iIndex).bfTask.iFolderCount_Create += 1
            End If
            If Not IO.Directory.Exists(sDstDir) Then
                If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                    aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                End If
                Return False
            End If

            bContinueCopy = True
            ' Filters run in a fixed order, and any match skips the file with Continue For: name
            ' fragments, excluded extension, allowed extension, size bounds, last-write bounds,
            ' then the exact-path exclusion list.
            For Each oSubFile In oSrcDir.GetFiles()
                Try
                    bContinueCopy = True
                    If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupFileNameContainChars) Then
                        iMax = aTasks(iIndex).bfTask.aNotBackupFileNameContainChars.Length - 1
                        For i = 0 To iMax
                            If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.aNotBackupFileNameContainChars(i)) Then
                                ' The name is lower-cased here and the fragments were lower-cased
                                ' on load, so the match ignores case. Example: fragment '~$' skips
                                ' '~$Report.docx'.
                                If oSubFile.Name.ToLower.IndexOf(aTasks(iIndex).bfTask.aNotBackupFileNameContainChars(i)) >= 0 Then
                                    bContinueCopy = False
                                    Exit For
                                End If
                            End If
                        Next
                        If Not bContinueCopy Then Continue For
                    End If

                    ' FileInfo.Extension includes the dot, so 'A.TMP' gives '|.tmp|', which is
                    ' found in '|.tmp|.bak|'. A file with no extension gives '||'.
                    sThisFileExtension = "|" & oSubFile.Extension.ToLower & "|"
                    If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupExt) Then
                        If aTasks(iIndex).bfTask.sNotBackupExt.IndexOf(sThisFileExtension) >= 0 Then Continue For
                    End If
                    If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sOnlyBackupExt) Then
                        If aTasks(iIndex).bfTask.sOnlyBackupExt.IndexOf(sThisFileExtension) < 0 Then Continue For
                    End If

                    If IsNumeric(aTasks(iIndex).bfTask.sSizeLT) Then
                        ' Megabytes become bytes through Decimal, so fractional limits work; files
                        ' below sSizeLT are skipped.
                        iThisFileSize = CLng(Decimal.Parse(aTasks(iIndex).bfTask.sSizeLT) * 1024 * 1024)
                        If oSubFile.Length < iThisFileSize Then Continue For
                    End If
                    If IsNumeric(aTasks(iIndex).bfTask.sSizeGT) Then
                        iThisFileSize = CLng(Decimal.Parse(aTasks(iIndex).bfTask.sSizeGT) * 1024 * 1024)
                        If oSubFile.Length > iThisFileSize Then Continue For
                    End If
                    If IsDate(aTasks(iIndex).bfTask.sLMTimeLT) Then
                        ' DateDiff is positive when the limit is later than the file's last write,
                        ' so files written before sLMTimeLT are skipped and a file written exactly
                        ' at it passes.
                        If DateDiff(DateInterval.Second, oSubFile.LastWriteTime, CDate(aTasks(iIndex).bfTask.sLMTimeLT)) > 0 Then Continue For
                    End If
                    If IsDate(aTasks(iIndex).bfTask.sLMTimeGT) Then
                        ' A negative result means the file was written after sLMTimeGT, so it is
                        ' skipped.
                        If DateDiff(DateInterval.Second, oSubFile.LastWriteTime, CDate(aTasks(iIndex).bfTask.sLMTimeGT)) < 0 Then Continue For
                    End If
                    If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupDoc) Then
                        ' Wrapping both the list and the candidate in ';' makes this an exact
                        ' whole-path match. Example: list 'd:\src\a.txt' becomes ';d:\src\a.txt;',
                        ' which contains ';d:\src\a.txt;' but not ';d:\src\a.txt.bak;'.
                        sConKeyDoc = ";" & aTasks(iIndex).bfTask.sNotBackupDoc & ";"
                        If sConKeyDoc.IndexOf(";" & oSubFile.FullName.ToLower & ";") >= 0 Then Continue For
                    End If

                    If bContinueCopy Then
                        ' The file keeps its name under sDstDir. sDstPath is passed as the root
                        ' for CopyFile's long-path redirection.
                        If Not CopyFile(iIndex, oSubFile.FullName, sDstDir & "\" & oSubFile.Name, aTasks(iIndex).bfTask.sDstPath, aTasks(iIndex).bfTask.iBackupType) Then
                            If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                                aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                            End If
                            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]复制文件失败：" & oSubFile.FullName, "")
                        End If
                    End If
                Catch ex As Exception
                    If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                        aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                    End If
                    poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]复制文件异常：" & oSubFile.FullName, ex.Message)
                End Try
            Next

            ' Subfolders are filtered only by name fragments and the exact-path list; size, date
            ' and extension filters apply to files alone.
            For Each oSubDir In oSrcDir.GetDirectories()
                bContinueCopy = True
                If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupFolderNameContainChars) Then
                    iMax = aTasks(iIndex).bfTask.aNotBackupFolderNameContainChars.Length - 1
                    For i = 0 To iMax
                        If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.aNotBackupFolderNameContainChars(i)) Then
                            If oSubDir.Name.ToLower.IndexOf(aTasks(iIndex).bfTask.aNotBackupFolderNameContainChars(i)) >= 0 Then
                                bContinueCopy = False
                                Exit For
                            End If
                        End If
                    Next
                    If Not bContinueCopy Then Continue For
                End If

                If Not String.IsNullOrEmpty(aTasks(iIndex).bfTask.sNotBackupDoc) Then
                    sConKeyDoc = ";" & aTasks(iIndex).bfTask.sNotBackupDoc & ";"
                    If sConKeyDoc.IndexOf(";" & oSubDir.FullName.ToLower & ";") >= 0 Then Continue For
                End If

                If bContinueCopy Then
                    ' Counts each subfolder entered, not the top-level folder, then recurses with
                    ' the same task index, so counters and status accumulate across the whole
                    ' tree.
                    aTasks(iIndex).bfTask.iFolderCount += 1
                    CopyDir(iIndex, oSubDir.FullName, sDstDir & "\" & oSubDir.Name)
                End If
            Next

            Return True
        Catch ex As Exception
            If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
            End If
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "复制文件夹时出错", "", False, True)
            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]复制文件夹出错：" & sSrcDir, ex.Message)

            Return True
        End Try
    End Function

    '复制文件
    Public Function CopyFile(ByVal iIndex As Integer, ByVal sSrcFile As String, ByVal sDstFile As String, ByVal sDstRootPath As String, ByVal iBackupType As Qualanix_E_BackupFilesType) As Boolean
        ' Copies one file according to iBackupType and updates the task's counters. It first
        ' shortens destinations that exceed the classic Windows limits of 260 characters for a
        ' full path and 248 for a folder. Returns False for empty paths or any exception.
        ' Otherwise returns True, including when the differential rules decide not to copy.
        Try
            Dim oSrcFile As System.IO.FileInfo
            Dim sSrcFileLWT As String, iSrcFileLen As Int64
            If String.IsNullOrEmpty(sSrcFile) Or String.IsNullOrEmpty(sDstFile) Then Return False

            Dim bAddFileNameMaxLengthEx As Boolean = False, sDstFileDirEx As String = "", sDstFileNameEx As String = ""
            Dim sFileDirExPre As String, iLastCharPosition As Integer
            ' Triggers when the folder part ends past index 247 or the whole path is longer than
            ' 259 characters. The file then goes to another place, which is logged at the end.
            If sDstFile.LastIndexOf("\") > 247 Or sDstFile.Length > 259 Then
                sFileDirExPre = "QualanixBackupException"
                bAddFileNameMaxLengthEx = True

                sDstFileDirEx = sDstFile.Substring(0, sDstFile.LastIndexOf("\"))
                sDstFileNameEx = sDstFile.Substring(sDstFile.LastIndexOf("\") + 1)
                ' A folder too long to keep is replaced by the sFileDirExPre folder under the
                ' backup root. The first two characters, such as 'D:', serve as the root instead
                ' when no root is given or the root is longer than 223 characters, which is 247
                ' minus the 23-character folder name minus a separator.
                If sDstFileDirEx.Length > 247 Then
                    If String.IsNullOrEmpty(sDstRootPath) Then
                        sDstFileDirEx = System.IO.Path.Combine(sDstFileDirEx.Substring(0, 2), sFileDirExPre)
                    Else
                        If sDstRootPath.Length > 247 - sFileDirExPre.Length - 1 Then
                            sDstFileDirEx = System.IO.Path.Combine(sDstRootPath.Substring(0, 2), sFileDirExPre)
                        Else
                            sDstFileDirEx = System.IO.Path.Combine(sDstRootPath, sFileDirExPre)
                        End If
                    End If
                End If

                If sDstFileDirEx.Length + sDstFileNameEx.Length + 1 > 259 Then
                    ' Example: a 240-character folder and 'report_final_version.docx' (25
                    ' characters) need 266 > 259, so the limit is 18. The dot sits at index 20 and
                    ' '.docx' has 5 characters, so the base is cut to 'report_final_', giving
                    ' 'report_final_.docx', exactly 18 characters.
                    iLastCharPosition = 259 - sDstFileDirEx.Length - 1

                    ' With no dot, the name is cut to its first characters. With a dot before
                    ' index 8, the short base is kept and the extension is cut to fill the room. A
                    ' longer base with an extension under 11 characters keeps the extension and
                    ' cuts the base. Otherwise both are cut, and every branch ends exactly
                    ' iLastCharPosition characters long.
                    If sDstFileNameEx.LastIndexOf(".") < 0 Then
                        sDstFileNameEx = sDstFileNameEx.Substring(0, iLastCharPosition)
                    ElseIf sDstFileNameEx.LastIndexOf(".") < 8 Then
                        sDstFileNameEx = sDstFileNameEx.Substring(0, sDstFileNameEx.LastIndexOf(".")) _
                            & sDstFileNameEx.Substring(sDstFileNameEx.LastIndexOf("."), iLastCharPosition - sDstFileNameEx.LastIndexOf("."))
                    Else
                        If sDstFileNameEx.Length - sDstFileNameEx.LastIndexOf(".") < 11 Then
                            sDstFileNameEx = sDstFileNameEx.Substring(0, iLastCharPosition - (sDstFileNameEx.Length - sDstFileNameEx.LastIndexOf("."))) _
                                & sDstFileNameEx.Substring(sDstFileNameEx.LastIndexOf("."))
                        Else
                            If iLastCharPosition < 12 Then
                                sDstFileNameEx = sDstFileNameEx.Substring(0, 7) & sDstFileNameEx.Substring(sDstFileNameEx.LastIndexOf("."), iLastCharPosition - 7)
                            Else
                                sDstFileNameEx = sDstFileNameEx.Substring(0, iLastCharPosition - 10) & sDstFileNameEx.Substring(sDstFileNameEx.LastIndexOf("."), 10)
                            End If
                        End If
                    End If
                End If

                sDstFile = System.IO.Path.Combine(sDstFileDirEx, sDstFileNameEx)
            Else
                ' In the normal case only the folder part is taken, so it can be created below if
                ' missing.
                sDstFileDirEx = System.IO.Path.GetDirectoryName(sDstFile)
            End If
            If Not IO.Directory.Exists(sDstFileDirEx) Then
                IO.Directory.CreateDirectory(sDstFileDirEx)
                aTasks(iIndex).bfTask.iFolderCount_Create += 1
            End If

            oSrcFile = New System.IO.FileInfo(sSrcFile)
            sSrcFileLWT = oSrcFile.LastWriteTime.ToString()
            iSrcFileLen = oSrcFile.Length
            ' Counted before the copy decision, so iFileCount and iFileSize cover every file
            ' considered, copied or not.
            aTasks(iIndex).bfTask.iFileCount += 1
            aTasks(iIndex).bfTask.iFileSize += iSrcFileLen

            Select Case iBackupType
                Case Qualanix_E_BackupFilesType.Full
                    System.IO.File.Copy(sSrcFile, sDstFile, True)

                    aTasks(iIndex).bfTask.iFileCount_AddNew += 1
                    aTasks(iIndex).bfTask.iFileCount_Update += 1
                    aTasks(iIndex).bfTask.iFileSize_AddNew += iSrcFileLen
                    aTasks(iIndex).bfTask.iFileSize_Update += iSrcFileLen

                ' An existing destination is overwritten only when the two gen.FileMD5 results
                ' differ; a missing one is copied and counted as new.
                Case Qualanix_E_BackupFilesType.Defferential_MD5
                    If System.IO.File.Exists(sDstFile) Then
                        If Not gen.FileMD5(sSrcFile, False) = gen.FileMD5(sDstFile, False) Then
                            System.IO.File.Copy(sSrcFile, sDstFile, True)

                            aTasks(iIndex).bfTask.iFileCount_Update += 1
                            aTasks(iIndex).bfTask.iFileSize_Update += iSrcFileLen
                        End If
                    Else
                        System.IO.File.Copy(sSrcFile, sDstFile, True)

                        aTasks(iIndex).bfTask.iFileCount_AddNew += 1
                        aTasks(iIndex).bfTask.iFileSize_AddNew += iSrcFileLen
                    End If

                Case Qualanix_E_BackupFilesType.Defferential_Modify
                    If System.IO.File.Exists(sDstFile) Then
                        Dim oDstFile As New System.IO.FileInfo(sDstFile)
                        Dim sDstFileLWT As String = oDstFile.LastWriteTime.ToString()
                        Dim iDstFileLen As Int64 = oDstFile.Length

                        ' Either a different last-write time or a different length triggers the
                        ' overwrite. The times are compared as their ToString text.
                        If Not sSrcFileLWT = sDstFileLWT Or Not iSrcFileLen = iDstFileLen Then
                            System.IO.File.Copy(sSrcFile, sDstFile, True)

                            aTasks(iIndex).bfTask.iFileCount_Update += 1
                            aTasks(iIndex).bfTask.iFileSize_Update += iSrcFileLen
                        End If
                    Else
                        System.IO.File.Copy(sSrcFile, sDstFile, True)

                        aTasks(iIndex).bfTask.iFileCount_AddNew += 1
                        aTasks(iIndex).bfTask.iFileSize_AddNew += iSrcFileLen
                    End If

                ' An existing destination file is left untouched, whatever its content.
                Case Qualanix_E_BackupFilesType.Defferential_AddNew
                    If Not System.IO.File.Exists(sDstFile) Then
                        System.IO.File.Copy(sSrcFile, sDstFile, True)

                        aTasks(iIndex).bfTask.iFileCount_AddNew += 1
                        aTasks(iIndex).bfTask.iFileSize_AddNew += iSrcFileLen
                    End If

                Case Else
                    System.IO.File.Copy(sSrcFile, sDstFile, True)

                    aTasks(iIndex).bfTask.iFileCount_AddNew += 1
                    aTasks(iIndex).bfTask.iFileCount_Update += 1
                    aTasks(iIndex).bfTask.iFileSize_AddNew += iSrcFileLen
                    aTasks(iIndex).bfTask.iFileSize_Update += iSrcFileLen

            End Select

            ' Logs the redirected path so the moved copy can be found; sDstFile now holds the
            ' shortened path.
            If bAddFileNameMaxLengthEx Then poEx.SaveEvent("[" & aTasks(iIndex).bfTask.sCode & "]因备份文件时遇到超长文件名，故将源文件[" & sSrcFile & "]备份到如下路径[" & sDstFile & "]", "")

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "复制文件时出错", sSrcFile, False, True)

            Return False
        End Try
    End Function

    '保存任务相关详细配置信息
    Public Function SaveTask_BackupFiles(ByVal oTask As Qualanix_S_BackupFiles) As Boolean
        ' Writes the file-backup settings as a TaskDetail child of the task's Task node, first
        ' removing any TaskDetail with the same Code. Booleans and enums are written through
        ' implicit string conversion, which CBool and Integer.Parse in GetTask_BackupFiles read
        ' back. Returns False when the Task node does not exist yet, so SaveTaskInfo's Task node
        ' must be written first.
        Try
            Dim oXmlDoc As New XmlDocument()
            Dim oNode As XmlNode, oElement As XmlElement, oSubElement As XmlElement
            Dim sThisValue As String = ""

            RemoveXmlElement(psConfigFile, "/Tasks/Task/TaskDetail[@Code='" & oTask.sCode & "']", "all", False)
            oXmlDoc.Load(psConfigFile)
            oNode = oXmlDoc.SelectSingleNode("/Tasks/Task[@Code='" & oTask.sCode & "']")
            If oNode Is Nothing Then Return False

            oElement = oXmlDoc.CreateElement("TaskDetail")
            oElement.SetAttribute("Code", oTask.sCode)

            oSubElement = oXmlDoc.CreateElement("Code")
            oSubElement.InnerText = oTask.sCode
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Desc")
            oSubElement.InnerText = oTask.sDesc
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("CompleteShutdown")
            oSubElement.InnerText = oTask.bCompleteShutdown
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("BackupType")
            oSubElement.InnerText = oTask.iBackupType
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DataType")
            oSubElement.InnerText = oTask.iDataType
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("SrcMedia")
            oSubElement.InnerText = oTask.iSrcMedia
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SrcPath")
            oSubElement.InnerText = oTask.sSrcPath
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SrcMappedDrive")
            oSubElement.InnerText = oTask.sSrcMappedDrive
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SrcMappedPath")
            oSubElement.InnerText = oTask.sSrcMappedPath
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SrcUserID")
            oSubElement.InnerText = oTask.sSrcUserID
            oElement.AppendChild(oSubElement)
            ' An empty password is stored as an empty string. Otherwise the stored text is
            ' gen.EnDes of it with psCryptKey, and GetTask_BackupFiles applies gen.DeDes with the
            ' same key.
            If Not String.IsNullOrEmpty(oTask.sSrcUserPwd) Then
                sThisValue = gen.EnDes(oTask.sSrcUserPwd, psCryptKey, False)
            Else
                sThisValue = ""
            End If
            oSubElement = oXmlDoc.CreateElement("SrcUserPwd")
            oSubElement.InnerText = sThisValue
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SrcDisConnAndReConn")
            oSubElement.InnerText = oTask.bSrcDisConnAndReConn
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SrcAutoDisconnect")
            oSubElement.InnerText = oTask.bSrcAutoDisconnect
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("DstMedia")
            oSubElement.InnerText = oTask.iDstMedia
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DstPath")
            oSubElement.InnerText = oTask.sDstPath
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DstMappedDrive")
            oSubElement.InnerText = oTask.sDstMappedDrive
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DstMappedPath")
            oSubElement.InnerText = oTask.sDstMappedPath
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DstUserID")
            oSubElement.InnerText = oTask.sDstUserID
            oElement.AppendChild(oSubElement)
            If Not String.IsNullOrEmpty(oTask.sDstUserPwd) Then
                sThisValue = gen.EnDes(oTask.sDstUserPwd, psCryptKey, False)
            Else
                sThisValue = ""
            End If
            oSubElement = oXmlDoc.CreateElement("DstUserPwd")
            oSubElement.InnerText = sThisValue
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DstDisConnAndReConn")
            oSubElement.InnerText = oTask.bDstDisConnAndReConn
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DstAutoDisconnect")
            oSubElement.InnerText = oTask.bDstAutoDisconnect
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("NotBackupFolderNameContainChars")
            ' Filter strings are stored lower-cased. Calling ToLower needs each of them to be
            ' non-Nothing; an unset field throws here and the save returns False.
            oSubElement.InnerText = oTask.sNotBackupFolderNameContainChars.ToLower
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("NotBackupFileNameContainChars")
            oSubElement.InnerText = oTask.sNotBackupFileNameContainChars.ToLower
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("NotBackupExt")
            oSubElement.InnerText = oTask.sNotBackupExt.ToLower
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("OnlyBackupExt")
            oSubElement.InnerText = oTask.sOnlyBackupExt.ToLower
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SizeLT")
            oSubElement.InnerText = oTask.sSizeLT
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SizeGT")
            oSubElement.InnerText = oTask.sSizeGT
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("LMTimeLT")
            oSubElement.InnerText = oTask.sLMTimeLT
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("LMTimeGT")
            oSubElement.InnerText = oTask.sLMTimeGT
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("OnlyBackupDoc")
            oSubElement.InnerText = oTask.sOnlyBackupDoc.ToLower
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("NotBackupDoc")
            oSubElement.InnerText = oTask.sNotBackupDoc.ToLower
            oElement.AppendChild(oSubElement)

            oNode.AppendChild(oElement)
            oXmlDoc.Save(psConfigFile)

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存文件备份任务相关配置信息时出错", "", True, True)

            Return False
        End Try
    End Function

    '获取任务的详细相关配置信息到结构体
    Public Function GetTask_BackupFiles(ByVal sTaskCode As String) As Qualanix_S_BackupFiles
        ' Reads the TaskDetail node with this code through Json.NET. Every listed child must be
        ' present, and every numeric or Boolean child parsable. Otherwise the exception is shown
        ' and the default structure is returned, which leaves iDataType at 0, so BackupFiles
        ' copies nothing.
        Dim oNull As Qualanix_S_BackupFiles
        Try
            Dim oTask As New Qualanix_S_BackupFiles
            Dim oXmlDoc As New XmlDocument()
            oXmlDoc.Load(psConfigFile)
            ' Matches the TaskDetail's own Code attribute under any Task node, not only under the
            ' Task with that code.
            Dim oNode As XmlNode = oXmlDoc.SelectSingleNode("/Tasks/Task/TaskDetail[@Code='" & sTaskCode & "']")
            Dim sJson As String = JsonConvert.SerializeXmlNode(oNode)
            Dim oJson As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(sJson)
            oNode = Nothing
            oXmlDoc = Nothing

            oTask.sCode = sTaskCode
            oTask.sDesc = oJson("TaskDetail").Item("Desc").ToString()
            oTask.bCompleteShutdown = CBool(oJson("TaskDetail").Item("CompleteShutdown").ToString())
            oTask.iBackupType = Integer.Parse(oJson("TaskDetail").Item("BackupType").ToString())
            oTask.iDataType = Integer.Parse(oJson("TaskDetail").Item("DataType").ToString())
            oTask.iSrcMedia = Integer.Parse(oJson("TaskDetail").Item("SrcMedia").ToString())
            oTask.sSrcPath = oJson("TaskDetail").Item("SrcPath").ToString()
            oTask.sSrcMappedDrive = oJson("TaskDetail").Item("SrcMappedDrive").ToString()
            oTask.sSrcMappedPath = oJson("TaskDetail").Item("SrcMappedPath").ToString()
            oTask.sSrcUserID = oJson("TaskDetail").Item("SrcUserID").ToString()
            oTask.sSrcUserPwd = gen.DeDes(oJson("TaskDetail").Item("SrcUserPwd").ToString(), psCryptKey, False)
            oTask.bSrcDisConnAndReConn = CBool(oJson("TaskDetail").Item("SrcDisConnAndReConn").ToString())
            oTask.bSrcAutoDisconnect = CBool(oJson("TaskDetail").Item("SrcAutoDisconnect").ToString())
            oTask.iDstMedia = Integer.Parse(oJson("TaskDetail").Item("DstMedia").ToString())
            oTask.sDstPath = oJson("TaskDetail").Item("DstPath").ToString()
            oTask.sDstMappedDrive = oJson("TaskDetail").Item("DstMappedDrive").ToString()
            oTask.sDstMappedPath = oJson("TaskDetail").Item("DstMappedPath").ToString()
            oTask.sDstUserID = oJson("TaskDetail").Item("DstUserID").ToString()
            oTask.sDstUserPwd = gen.DeDes(oJson("TaskDetail").Item("DstUserPwd").ToString(), psCryptKey, False)
            oTask.bDstDisConnAndReConn = CBool(oJson("TaskDetail").Item("DstDisConnAndReConn").ToString())
            oTask.bDstAutoDisconnect = CBool(oJson("TaskDetail").Item("DstAutoDisconnect").ToString())
            ' Filter lists are lower-cased on load so CopyDir's comparisons against lower-cased
            ' names and paths ignore case.
            oTask.sNotBackupFolderNameContainChars = oJson("TaskDetail").Item("NotBackupFolderNameContainChars").ToString.ToLower
            oTask.sNotBackupFileNameContainChars = oJson("TaskDetail").Item("NotBackupFileNameContainChars").ToString.ToLower

            oTask.sNotBackupExt = oJson("TaskDetail").Item("NotBackupExt").ToString.ToLower
            oTask.sOnlyBackupExt = oJson("TaskDetail").Item("OnlyBackupExt").ToString.ToLower
            oTask.sSizeLT = oJson("TaskDetail").Item("SizeLT").ToString()
            oTask.sSizeGT = oJson("TaskDetail").Item("SizeGT").ToString()
            oTask.sLMTimeLT = oJson("TaskDetail").Item("LMTimeLT").ToString()
            oTask.sLMTimeGT = oJson("TaskDetail").Item("LMTimeGT").ToString()
            oTask.sOnlyBackupDoc = oJson("TaskDetail").Item("OnlyBackupDoc").ToString().ToLower
            oTask.sNotBackupDoc = oJson("TaskDetail").Item("NotBackupDoc").ToString().ToLower

            Return oTask
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "从配置文件中获取任务详细配置信息至结构体中时出错", "", False, True)

            Return oNull
        End Try
    End Function
#End Region

#Region "执行备份数据库任务相关函数定义"
    '执行备份数据库任务
    Public Sub BackupDatabase(ByVal iIndex As Int32)
        ' Runs one database backup. The MsSQL object builds a connection string from the task's
        ' DB_ fields; a connection of the kind named by sDB_Driver is opened and handed, with the
        ' Bak_ settings, to DataBaseBackup. A False result sets Abnormal; an exception, for
        ' example from Open, sets Failed. Feedback and the optional shutdown follow as in
        ' BackupFiles.
        Try
            Try
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]任务启动", "")
                aExecuteStatus(iIndex) = 0

                Dim oMsSQL As New PellaNor.MsSQL("db.config", False, False, False, "SqlClient;SqlLocalDB;SqlExpress;OleDb;Odbc;Access")
                Dim sConnStr As String = oMsSQL.GetConnectionString(
                    aTasks(iIndex).bdTask.sDB_Driver,
                    aTasks(iIndex).bdTask.sDB_ServerName,
                    aTasks(iIndex).bdTask.iDB_ServerPort,
                    aTasks(iIndex).bdTask.sDB_DatabaseName,
                    aTasks(iIndex).bdTask.sDB_UID,
                    aTasks(iIndex).bdTask.sDB_PWD,
                    aTasks(iIndex).bdTask.iDB_ConnectionTimeout,
                    aTasks(iIndex).bdTask.sDB_NTAuthentication
                )

                Dim oSqlCon As SqlClient.SqlConnection
                Dim oOleDbCon As OleDbConnection
                Dim oOdbcCon As OdbcConnection
                ' Driver names are compared upper-cased against the Qualanix_S_DatabaseDrive
                ' constants, so 'sqlclient' and 'SqlClient' both choose SqlConnection, and OleDb
                ' and Access share OleDbConnection. A driver matching no case opens nothing and
                ' leaves the status at 0, which the feedback reports as success.
                Select Case aTasks(iIndex).bdTask.sDB_Driver.ToUpper
                    Case Qualanix_S_DatabaseDrive.sSqlClient.ToUpper, Qualanix_S_DatabaseDrive.sSqlLocalDB.ToUpper, Qualanix_S_DatabaseDrive.sSqlExpress.ToUpper
                        oSqlCon = New SqlConnection()
                        oSqlCon.ConnectionString = sConnStr
                        oSqlCon.Open()
                        If Not oMsSQL.DataBaseBackup(oSqlCon,
                                                     aTasks(iIndex).bdTask.sDB_DatabaseName,
                                                     aTasks(iIndex).bdTask.sBak_BackupPath,
                                                     aTasks(iIndex).bdTask.sBak_BackupName,
                                                     aTasks(iIndex).bdTask.sBak_MappedDrive,
                                                     aTasks(iIndex).bdTask.sBak_MappedPath,
                                                     aTasks(iIndex).bdTask.sBak_ShareUserID,
                                                     aTasks(iIndex).bdTask.sBak_ShareUserPwd,
                                                     aTasks(iIndex).bdTask.bBak_CheckSum,
                                                     aTasks(iIndex).bdTask.bBak_Differential,
                                                     aTasks(iIndex).bdTask.bBak_Compression,
                                                     aTasks(iIndex).bdTask.bBak_OverWrite,
                                                     False) Then
                            If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                                aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                            End If
                        End If
                        oSqlCon.Close()

                    Case Qualanix_S_DatabaseDrive.sOleDb.ToUpper, Qualanix_S_DatabaseDrive.sAccess.ToUpper
                        oOleDbCon = New OleDbConnection()
                        oOleDbCon.ConnectionString = sConnStr
                        oOleDbCon.Open()
                        If Not oMsSQL.DataBaseBackup(oOleDbCon,
                                                     aTasks(iIndex).bdTask.sDB_DatabaseName,
                                                     aTasks(iIndex).bdTask.sBak_BackupPath,
                                                     aTasks(iIndex).bdTask.sBak_BackupName,
                                                     aTasks(iIndex).bdTask.sBak_MappedDrive,
                                                     aTasks(iIndex).bdTask.sBak_MappedPath,
                                                     aTasks(iIndex).bdTask.sBak_ShareUserID,
                                                     aTasks(iIndex).bdTask.sBak_ShareUserPwd,
                                                     aTasks(iIndex).bdTask.bBak_CheckSum,
                                                     aTasks(iIndex).bdTask.bBak_Differential,
                                                     aTasks(iIndex).bdTask.bBak_Compression,
                                                     aTasks(iIndex).bdTask.bBak_OverWrite,
                                                     False) Then
                            If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                                aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                            End If
                        End If
                        oOleDbCon.Close()

                    Case Qualanix_S_DatabaseDrive.sODBC.ToUpper
                        oOdbcCon = New OdbcConnection()
                        oOdbcCon.ConnectionString = sConnStr
                        oOdbcCon.Open()
                        If Not oMsSQL.DataBaseBackup(oOdbcCon,
                                                     aTasks(iIndex).bdTask.sDB_DatabaseName,
                                                     aTasks(iIndex).bdTask.sBak_BackupPath,
                                                     aTasks(iIndex).bdTask.sBak_BackupName,
                                                     aTasks(iIndex).bdTask.sBak_MappedDrive,
                                                     aTasks(iIndex).bdTask.sBak_MappedPath,
                                                     aTasks(iIndex).bdTask.sBak_ShareUserID,
                                                     aTasks(iIndex).bdTask.sBak_ShareUserPwd,
                                                     aTasks(iIndex).bdTask.bBak_CheckSum,
                                                     aTasks(iIndex).bdTask.bBak_Differential,
                                                     aTasks(iIndex).bdTask.bBak_Compression,
                                                     aTasks(iIndex).bdTask.bBak_OverWrite,
                                                     False) Then
                            If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Abnormal) = 0 Then
                                aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Abnormal
                            End If
                        End If
                        oOdbcCon.Close()

                End Select
            Catch ex As Exception
                If (aExecuteStatus(iIndex) And Qualanix_E_ExecuteStatus.Failed) = 0 Then
                    aExecuteStatus(iIndex) += Qualanix_E_ExecuteStatus.Failed
                End If
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]执行备份数据库任务时异常", ex.Message)
            End Try

            If aTasks(iIndex).Feedback.iCondition > 0 Then SendFeedbackResult(iIndex, aExecuteStatus(iIndex), aTasks(iIndex).bdTask.bCompleteShutdown)
            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]任务完成", "")

            If aTasks(iIndex).bdTask.bCompleteShutdown Then
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]60秒后关闭计算机", "")
                Shutdown(60)
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "执行备份数据库任务时出错", "", True, True)
            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]执行备份数据库任务时出错", ex.Message)
        End Try
    End Sub

    '保存任务相关详细配置信息
    Public Function SaveTask_BackupDatabase(ByVal oTask As Qualanix_S_BackupDatabase) As Boolean
        ' Uses the same layout rules as SaveTask_BackupFiles: the TaskDetail with this code is
        ' replaced under an existing Task node. DB_PWD and Bak_ShareUserPwd go through gen.EnDes
        ' unless empty, port and timeout are written as integers, and the four Bak_ flags as
        ' Boolean text.
        Try
            Dim oXmlDoc As New XmlDocument()
            Dim oNode As XmlNode, oElement As XmlElement, oSubElement As XmlElement
            Dim sThisValue As String = ""

            RemoveXmlElement(psConfigFile, "/Tasks/Task/TaskDetail[@Code='" & oTask.sCode & "']", "all", False)
            oXmlDoc.Load(psConfigFile)
            oNode = oXmlDoc.SelectSingleNode("/Tasks/Task[@Code='" & oTask.sCode & "']")
            If oNode Is Nothing Then Return False

            oElement = oXmlDoc.CreateElement("TaskDetail")
            oElement.SetAttribute("Code", oTask.sCode)

            oSubElement = oXmlDoc.CreateElement("Code")
            oSubElement.InnerText = oTask.sCode
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Desc")
            oSubElement.InnerText = oTask.sDesc
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("CompleteShutdown")
            oSubElement.InnerText = oTask.bCompleteShutdown
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("DB_Driver")
            oSubElement.InnerText = oTask.sDB_Driver
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DB_NTAuthentication")
            oSubElement.InnerText = oTask.sDB_NTAuthentication
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DB_ServerName")
            oSubElement.InnerText = oTask.sDB_ServerName
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DB_ServerPort")
            oSubElement.InnerText = oTask.iDB_ServerPort
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DB_UID")
            oSubElement.InnerText = oTask.sDB_UID
            oElement.AppendChild(oSubElement)
            If Not oTask.sDB_PWD = "" Then
                sThisValue = gen.EnDes(oTask.sDB_PWD, psCryptKey, False)
            Else
                sThisValue = ""
            End If
            oSubElement = oXmlDoc.CreateElement("DB_PWD")
            oSubElement.InnerText = sThisValue
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DB_DatabaseName")
            oSubElement.InnerText = oTask.sDB_DatabaseName
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("DB_ConnectionTimeout")
            oSubElement.InnerText = oTask.iDB_ConnectionTimeout
            oElement.AppendChild(oSubElement)

            oSubElement = oXmlDoc.CreateElement("Bak_BackupPath")
            oSubElement.InnerText = oTask.sBak_BackupPath
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_BackupName")
            oSubElement.InnerText = oTask.sBak_BackupName
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_MappedDrive")
            oSubElement.InnerText = oTask.sBak_MappedDrive
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_MappedPath")
            oSubElement.InnerText = oTask.sBak_MappedPath
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_ShareUserID")
            oSubElement.InnerText = oTask.sBak_ShareUserID
            oElement.AppendChild(oSubElement)
            If Not oTask.sBak_ShareUserPwd = "" Then
                sThisValue = gen.EnDes(oTask.sBak_ShareUserPwd, psCryptKey, False)
            Else
                sThisValue = ""
            End If
            oSubElement = oXmlDoc.CreateElement("Bak_ShareUserPwd")
            oSubElement.InnerText = sThisValue
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_Differential")
            oSubElement.InnerText = oTask.bBak_Differential
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_Compression")
            oSubElement.InnerText = oTask.bBak_Compression
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_CheckSum")
            oSubElement.InnerText = oTask.bBak_CheckSum
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Bak_OverWrite")
            oSubElement.InnerText = oTask.bBak_OverWrite
            oElement.AppendChild(oSubElement)

            oNode.AppendChild(oElement)
            oXmlDoc.Save(psConfigFile)

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存数据库备份任务相关配置信息时出错", "", True, True)

            Return False
        End Try
    End Function

    '获取任务的详细相关配置信息到结构体
    Public Function GetTask_BackupDatabase(ByVal sTaskCode As String) As Qualanix_S_BackupDatabase
        ' Mirror of SaveTask_BackupDatabase. A non-numeric DB_ServerPort or DB_ConnectionTimeout
        ' makes Integer.Parse throw, so the whole structure comes back as the default and
        ' BackupDatabase receives empty settings.
        Dim oNull As Qualanix_S_BackupDatabase
        Try
            Dim oTask As New Qualanix_S_BackupDatabase
            Dim oXmlDoc As New XmlDocument()
            oXmlDoc.Load(psConfigFile)
            Dim oNode As XmlNode = oXmlDoc.SelectSingleNode("/Tasks/Task/TaskDetail[@Code='" & sTaskCode & "']")
            Dim sJson As String = JsonConvert.SerializeXmlNode(oNode)
            Dim oJson As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(sJson)
            oNode = Nothing
            oXmlDoc = Nothing

            oTask.sCode = sTaskCode
            oTask.sDesc = oJson("TaskDetail").Item("Desc").ToString()
            oTask.bCompleteShutdown = CBool(oJson("TaskDetail").Item("CompleteShutdown").ToString())

            oTask.sDB_Driver = oJson("TaskDetail").Item("DB_Driver").ToString()
            oTask.sDB_NTAuthentication = oJson("TaskDetail").Item("DB_NTAuthentication").ToString()
            oTask.sDB_ServerName = oJson("TaskDetail").Item("DB_ServerName").ToString()
            oTask.iDB_ServerPort = Integer.Parse(oJson("TaskDetail").Item("DB_ServerPort").ToString())
            oTask.sDB_UID = oJson("TaskDetail").Item("DB_UID").ToString()
            oTask.sDB_PWD = gen.DeDes(oJson("TaskDetail").Item("DB_PWD").ToString(), psCryptKey, False)
            oTask.sDB_DatabaseName = oJson("TaskDetail").Item("DB_DatabaseName").ToString()
            oTask.iDB_ConnectionTimeout = Integer.Parse(oJson("TaskDetail").Item("DB_ConnectionTimeout").ToString())

            oTask.sBak_BackupPath = oJson("TaskDetail").Item("Bak_BackupPath").ToString()
            oTask.sBak_BackupName = oJson("TaskDetail").Item("Bak_BackupName").ToString()
            oTask.sBak_MappedDrive = oJson("TaskDetail").Item("Bak_MappedDrive").ToString()
            oTask.sBak_MappedPath = oJson("TaskDetail").Item("Bak_MappedPath").ToString()
            oTask.sBak_ShareUserID = oJson("TaskDetail").Item("Bak_ShareUserID").ToString()
            oTask.sBak_ShareUserPwd = gen.DeDes(oJson("TaskDetail").Item("Bak_ShareUserPwd").ToString(), psCryptKey, False)
            oTask.bBak_Differential = CBool(oJson("TaskDetail").Item("Bak_Differential").ToString())
            oTask.bBak_Compression = CBool(oJson("TaskDetail").Item("Bak_Compression").ToString())
            oTask.bBak_CheckSum = CBool(oJson("TaskDetail").Item("Bak_CheckSum").ToString())
            oTask.bBak_OverWrite = CBool(oJson("TaskDetail").Item("Bak_OverWrite").ToString())

            Return oTask
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "从配置文件中获取任务详细配置信息至结构体中时出错", "", False, True)

            Return oNull
        End Try
    End Function

    '备份数据库相关结构体
    Public Structure Qualanix_S_BackupDatabase
        Public sCode As String
        Public sDesc As String
        Public bCompleteShutdown As Boolean

        ''' <summary>
        ''' One of the Qualanix_S_DatabaseDrive names; the match ignores case.
        ''' </summary>
        Public sDB_Driver As String
        ''' <summary>
        ''' Kept as text and passed unchanged to GetConnectionString, as are the other DB_ fields.
        ''' </summary>
        Public sDB_NTAuthentication As String
        Public sDB_ServerName As String
        Public iDB_ServerPort As Integer
        Public sDB_UID As String
        Public sDB_PWD As String
        Public sDB_DatabaseName As String
        Public iDB_ConnectionTimeout As Integer

        ''' <summary>
        ''' The Bak_ fields are passed to DataBaseBackup together with the open connection and the
        ''' database name.
        ''' </summary>
        Public sBak_BackupPath As String
        Public sBak_BackupName As String
        Public sBak_MappedDrive As String
        Public sBak_MappedPath As String
        Public sBak_ShareUserID As String
        Public sBak_ShareUserPwd As String
        Public bBak_Differential As Boolean
        Public bBak_Compression As Boolean
        Public bBak_CheckSum As Boolean
        Public bBak_OverWrite As Boolean
    End Structure

    '数据库驱动相关定义
    Public Structure Qualanix_S_DatabaseDrive
        ''' <summary>
        ''' The Structure serves only as a holder for these constants. BackupDatabase compares
        ''' sDB_Driver against their upper-case forms.
        ''' </summary>
        Public Const sSqlClient = "SqlClient"
        Public Const sSqlLocalDB = "SqlLocalDB"
        Public Const sSqlExpress = "SqlExpress"
        Public Const sOleDb = "OleDb"
        Public Const sODBC = "ODBC"
        Public Const sAccess = "Access"
    End Structure
#End Region

#Region "执行播放音乐任务相关函数定义"
    '播放音乐相关结构体
    Public Structure Qualanix_S_PlayMusic
        Public sCode As String
        Public sDesc As String
        Public bCompleteShutdown As Boolean
    End Structure
#End Region

#Region "任务执行完成后关闭计算机"
    '执行任务后关闭计算机
    Public Sub Shutdown(Optional ByVal iSeconds As Integer = 60)
        Try
            ' Starts the Windows shutdown command with '-s -t' and the delay, so the machine
            ' powers off after iSeconds seconds. Process.Start returns at once without waiting.
            System.Diagnostics.Process.Start("shutdown", "-s -t " & iSeconds)
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "执行关机任务时出错", "", False, True)
        End Try
    End Sub
#End Region

#Region "任务运行模式相关函数定义"
    '任务运行模式枚举变量定义
    Public Enum Qualanix_E_RunMode
        ''' <summary>
        ''' Values 0, 1 and 2 in declaration order, stored as integers in the RunMode element.
        ''' </summary>
        RunAsManual
        RunAsService
        RunAsForm
    End Enum
    '获取任务运行模式
    Public Function GetTask_RunMode() As Qualanix_E_RunMode
        ' Reads RunMode with '0' as the fallback given to GetXmlElement, then maps 1 to
        ' RunAsService, 2 to RunAsForm and anything else to RunAsManual. Numeric but non-integer
        ' text such as '1.5' passes IsNumeric, makes Integer.Parse throw, and ends as RunAsManual
        ' through the Catch.
        Try
            Dim iThisValue As Integer = 0
            Dim sThisValue As String = GetXmlElement(psConfigFile, "/Tasks/RunMode", "0", False)
            If IsNumeric(sThisValue) Then iThisValue = Integer.Parse(sThisValue)

            Select Case iThisValue
                Case Qualanix_E_RunMode.RunAsService
                    Return Qualanix_E_RunMode.RunAsService

                Case Qualanix_E_RunMode.RunAsForm
                    Return Qualanix_E_RunMode.RunAsForm

                Case Else
                    Return Qualanix_E_RunMode.RunAsManual

            End Select
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "获取任务运行模式时出错", "", False, True)

            Return Qualanix_E_RunMode.RunAsManual
        End Try
    End Function

    '保存任务运行模式
    Public Function SaveTask_RunMode(ByVal iRunMode As Qualanix_E_RunMode) As Boolean
        Try
            ' The mode is written as an integer element directly under Tasks, beside the Task
            ' nodes. ReadTasksToArray ignores it because only elements named Task are collected.
            Return SetXmlElement(psConfigFile, "/Tasks", "RunMode", iRunMode, True, False)
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存任务运行模式时出错", "", False, True)

            Return False
        End Try
    End Function
#End Region

#Region "发送任务执行结果反馈"
    ''' <summary>
    ''' Builds a plain-text report of one run and sends it by mail, web request or both, but only
    ''' when a channel is enabled and the run's status bits overlap Feedback.iCondition. Status 0
    ''' counts as Successful, and Stoped is added when no next run time remains. Example: iCondition
    ''' 3 with a clean run gives status 4, and 4 And 3 is 0, so nothing is sent; iCondition 4 would
    ''' send it.
    ''' </summary>
    Public Sub SendFeedbackResult(ByVal iIndex As Integer, ByVal iExecuteStatus As Integer, ByVal bCompleteShutdown As Boolean)
        Try
            If aTasks(iIndex).Feedback.bSendEmail Or aTasks(iIndex).Feedback.bSendMessage Then
                If iExecuteStatus = 0 Then
                    iExecuteStatus = Qualanix_E_ExecuteStatus.Successful
                End If
                Dim sOther As String = ""
                Dim sNextExecuteTime As String
                ' Computed here rather than read from ExecuteTime.sNextExecuteTime, because
                ' ExecuteTask updates that field only after the backup method that calls this
                ' returns.
                sNextExecuteTime = GetNextExecuteTime(aTasks(iIndex).ExecuteTime)
                If String.IsNullOrEmpty(sNextExecuteTime) Then
                    ' Adding 8 is safe because callers pass only combinations of 1, 2 and 4.
                    iExecuteStatus += Qualanix_E_ExecuteStatus.Stoped
                End If

                sOther = sOther & "任务编号：" & aTasks(iIndex).sCode & vbCrLf
                sOther = sOther & "任务描述：" & aTasks(iIndex).sDesc & vbCrLf
                sOther = sOther & "任务开始时间：" & aTasks(iIndex).ExecuteTime.sExecuteTime & vbCrLf
                sOther = sOther & "任务结束时间：" & gen.FmtDateTime(Now(), True, "YYYY-MM-DD HH:NN:SS", False) & vbCrLf
                If IsDate(sNextExecuteTime) Then
                    sOther = sOther & "下次执行时间：" & sNextExecuteTime & vbCrLf
                Else
                    sOther = sOther & "下次执行时间：无" & vbCrLf
                End If
                sOther = sOther & "任务执行结果：" & vbCrLf
                Select Case piTaskType
                    Case Qualanix_E_TaskType.BackupFiles
                        ' Only file-backup tasks add counters; other task types get just the
                        ' header lines and the outcome lines.
                        sOther = sOther & "A：文件夹总数量：" & aTasks(iIndex).bfTask.iFolderCount & " 个" & vbCrLf
                        sOther = sOther & "B：新增文件夹数量：" & aTasks(iIndex).bfTask.iFolderCount_Create & " 个" & vbCrLf
                        sOther = sOther & "C：文件总数量：" & aTasks(iIndex).bfTask.iFileCount & " 个（" & FmtFileSize(aTasks(iIndex).bfTask.iFileSize) & "）" & vbCrLf
                        sOther = sOther & "D：新增文件数量：" & aTasks(iIndex).bfTask.iFileCount_AddNew & " 个（" & FmtFileSize(aTasks(iIndex).bfTask.iFileSize_AddNew) & "）" & vbCrLf
                        sOther = sOther & "E：更新文件数量：" & aTasks(iIndex).bfTask.iFileCount_Update & " 个（" & FmtFileSize(aTasks(iIndex).bfTask.iFileSize_Update) & "）" & vbCrLf
                    Case Qualanix_E_TaskType.BackupDatabase

                    Case Qualanix_E_TaskType.PlayMusic

                End Select

                ' The Integer result of And is used as a Boolean, so any shared bit counts. Each
                ' set bit then adds one line prefixed with its numeric value, such as '2. '.
                If (iExecuteStatus And aTasks(iIndex).Feedback.iCondition) Then
                    If (iExecuteStatus And Qualanix_E_ExecuteStatus.Abnormal) Then
                        sOther = sOther & Qualanix_E_ExecuteStatus.Abnormal & ". 任务出现异常。" & vbCrLf
                    End If
                    If (iExecuteStatus And Qualanix_E_ExecuteStatus.Failed) Then
                        sOther = sOther & Qualanix_E_ExecuteStatus.Failed & ". 任务失败。" & vbCrLf
                    End If
                    If (iExecuteStatus And Qualanix_E_ExecuteStatus.Successful) Then
                        sOther = sOther & Qualanix_E_ExecuteStatus.Successful & ". 任务顺利完成。" & vbCrLf
                    End If
                    If (iExecuteStatus And Qualanix_E_ExecuteStatus.Stoped) Then
                        sOther = sOther & Qualanix_E_ExecuteStatus.Stoped & ". 任务已停止，无下次执行时间了。" & vbCrLf
                    End If
                Else
                    Exit Sub '执行结果不符合反馈条件时不发送
                End If
                ' The shutdown notice is added after the outcome lines, so the report warns that
                ' the machine will go down.
                If bCompleteShutdown Then
                    sOther = sOther & "99. 任务执行完后关机（默认60秒后将关闭计算机）。" & vbCrLf
                End If

                ' The SMTP account is used both as login and as sender address, and the report
                ' text is the message body. The remaining arguments are fixed values whose meaning
                ' lies in gen.SendMail.
                If aTasks(iIndex).Feedback.bSendEmail And Not String.IsNullOrEmpty(sOther) Then
                    With aTasks(iIndex)
                        gen.SendMail(
                            .Feedback.sSmtpHost,
                            .Feedback.iSmtpPort,
                            .Feedback.sSmtpAccount,
                            .Feedback.sSmtpPasswrod,
                            .Feedback.sSmtpAccount,
                            "任务机器人",
                            .Feedback.sToAddress, "", "",
                            "计划任务执行结果反馈",
                            sOther,
                            "", 65001, 0, False, False, False, False, True, False
                        )
                    End With
                End If

                If aTasks(iIndex).Feedback.bSendMessage Then
                    Dim sMsgOtherPara As String = ""

                    ' Joins UID, password, receiver number and extra parameters with '&', leaving
                    ' out empty pieces. Example: UID 'u=1', no password, cell 'c=2' gives
                    ' 'u=1&c=2'. The UID is added without a check, so an empty UID lets the next
                    ' piece start the string.
                    sMsgOtherPara = sMsgOtherPara & aTasks(iIndex).Feedback.sMsgSvrUID
                    If Not String.IsNullOrEmpty(aTasks(iIndex).Feedback.sMsgSvrPWD) Then
                        If String.IsNullOrEmpty(sMsgOtherPara) Then
                            sMsgOtherPara = sMsgOtherPara & aTasks(iIndex).Feedback.sMsgSvrPWD
                        Else
                            sMsgOtherPara = sMsgOtherPara & "&" & aTasks(iIndex).Feedback.sMsgSvrPWD
                        End If
                    End If
                    If Not String.IsNullOrEmpty(aTasks(iIndex).Feedback.sMsgRecCell) Then
                        If String.IsNullOrEmpty(sMsgOtherPara) Then
                            sMsgOtherPara = sMsgOtherPara & aTasks(iIndex).Feedback.sMsgRecCell
                        Else
                            sMsgOtherPara = sMsgOtherPara & "&" & aTasks(iIndex).Feedback.sMsgRecCell
                        End If
                    End If
                    If Not String.IsNullOrEmpty(aTasks(iIndex).Feedback.sMsgOtherPara) Then
                        If String.IsNullOrEmpty(sMsgOtherPara) Then
                            sMsgOtherPara = sMsgOtherPara & aTasks(iIndex).Feedback.sMsgOtherPara
                        Else
                            sMsgOtherPara = sMsgOtherPara & "&" & aTasks(iIndex).Feedback.sMsgOtherPara
                        End If
                    End If

                    ' 'get' in any case selects gen.UrlGet; any other method text, including an
                    ' empty one, selects gen.UrlPost.
                    If aTasks(iIndex).Feedback.sMsgMethod.ToLower = "get" Then
                        gen.UrlGet(aTasks(iIndex).Feedback.sMsgSvrUrl, sMsgOtherPara, False)
                    Else
                        gen.UrlPost(aTasks(iIndex).Feedback.sMsgSvrUrl, sMsgOtherPara, False)
                    End If
                End If
                ' Logged once per report, after whichever channels were used.
                poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]发送任务执行结果", "")
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "发送任务执行结果时出错", "", False, True)
            poEx.SaveEvent("[" & aTasks(iIndex).sCode & "]发送任务执行结果时出错", "")
        End Try
    End Sub
#End Region

#Region "任务执行时间相关操作函数定义"
    '任务执行时间相关结构体
    Public Structure Qualanix_S_TaskExecuteTime
        ''' <summary>
        ''' Must be non-empty for GetNextExecuteTime to compute anything, so a default structure
        ''' from a failed load yields no next time.
        ''' </summary>
        Public sCode As String
        ''' <summary>
        ''' 'week' in any case schedules by weekday using sWeeks; any other value schedules by the
        ''' day numbers in sDays.
        ''' </summary>
        Public sCycle As String
        ''' <summary>
        ''' The lists are ';'-separated. Years and months must be numeric to be used. Non-numeric
        ''' days, hours, minutes and seconds count as 0, except the day entry '月末', which becomes
        ''' the month's last day as returned by gen.MaxDayOfMonth.
        ''' </summary>
        Public sYears As String
        Public sMonths As String
        Public sDays As String
        ''' <summary>
        ''' Searched with IndexOf for the label DayToWeek returns for each candidate day, so any
        ''' text containing that label selects the weekday.
        ''' </summary>
        Public sWeeks As String
        Public sHours As String                 '执行时间小时（24小时制）
        Public sMinutes As String               '执行时间分钟
        Public sSeconds As String
        ''' <summary>
        ''' ';'-separated one-off date-times. The first future one in written order competes with
        ''' the cycle's next time.
        ''' </summary>
        Public sOtherTimes As String            '任务执行指定的时间
        Public sLastExecuteTime As String       '上次执行时间
        Public sNextExecuteTime As String       '下次执行时间
        ''' <summary>
        ''' Runtime only: ExecuteTask sets it at the start of a run, and SaveTask_ExecuteTime never
        ''' writes it.
        ''' </summary>
        Public sExecuteTime As String           '执行时间
    End Structure
    '获取任务的详细相关配置信息到结构体
    Public Function GetTask_ExecuteTime(ByVal sTaskCode As String) As Qualanix_S_TaskExecuteTime
        ' Reads the ExecuteTime node with this code. All eleven children it reads, LastExecuteTime
        ' and NextExecuteTime included, must exist, or the default structure is returned;
        ' sExecuteTime is never read from the file.
        Dim oNull As Qualanix_S_TaskExecuteTime
        Try
            Dim oTask As New Qualanix_S_TaskExecuteTime
            Dim oXmlDoc As New XmlDocument()
            oXmlDoc.Load(psConfigFile)
            Dim oNode As XmlNode = oXmlDoc.SelectSingleNode("/Tasks/Task/ExecuteTime[@Code='" & sTaskCode & "']")
            Dim sJson As String = JsonConvert.SerializeXmlNode(oNode)
            Dim oJson As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(sJson)
            oNode = Nothing
            oXmlDoc = Nothing

            oTask.sCode = sTaskCode
            oTask.sCycle = oJson("ExecuteTime").Item("Cycle").ToString()
            oTask.sYears = oJson("ExecuteTime").Item("Years").ToString()
            oTask.sMonths = oJson("ExecuteTime").Item("Months").ToString()
            oTask.sDays = oJson("ExecuteTime").Item("Days").ToString()
            oTask.sWeeks = oJson("ExecuteTime").Item("Weeks").ToString()
            oTask.sHours = oJson("ExecuteTime").Item("Hours").ToString()
            oTask.sMinutes = oJson("ExecuteTime").Item("Minutes").ToString()
            oTask.sSeconds = oJson("ExecuteTime").Item("Seconds").ToString()
            oTask.sOtherTimes = oJson("ExecuteTime").Item("OtherTimes").ToString()
            oTask.sLastExecuteTime = oJson("ExecuteTime").Item("LastExecuteTime").ToString()
            oTask.sNextExecuteTime = oJson("ExecuteTime").Item("NextExecuteTime").ToString()

            Return oTask
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "从配置文件中获取任务执行时间至结构体中时出错", "", False, True)

            Return oNull
        End Try
    End Function

    '计算任务的下次执行时间
    Public Function GetNextExecuteTime(ByVal oTask As Qualanix_S_TaskExecuteTime) As String
        ' Finds the next run time as text 'year-MM-dd HH:mm:ss'. It tries the listed years,
        ' months, days or weekdays, hours, minutes and seconds, nested in that order and in list
        ' order, and takes the first candidate later than now. That is the earliest time only when
        ' every list is in ascending order. A one-off time from sOtherTimes that comes first wins;
        ' with no cycle match, the one-off time or an empty string is returned.
        Try
            If String.IsNullOrEmpty(oTask.sCode) Then Return ""

            Dim sYears() As String, sMonths() As String, sDays() As String, sHours() As String, sMinutes() As String, sSeconds() As String
            Dim sTime_LastExecuteTime As String = "", sTime_NextExecuteTime As String = ""
            Dim sCDate As String, sOtherTime As String = ""
            Dim sOneDoc As String
            Dim iOneYear, iOneMonth, iOneDay, iOneHour, iOneMinute, iOneSecond As Integer
            Dim iMax As Integer, i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, n As Integer
            Dim dtNextDay As Date, dtThisDay As Date, sDayOfWeek As String

            ' Only the first entry that parses as a date and lies in the future is kept; later
            ' entries are not compared.
            If Not String.IsNullOrEmpty(oTask.sOtherTimes) Then
                Dim sOtherTimes As String = oTask.sOtherTimes
                Dim asOtherTimes() As String = sOtherTimes.Split(Qualanix_csValueSeparator)
                iMax = asOtherTimes.Length - 1
                For i = 0 To iMax
                    sOneDoc = asOtherTimes(i)
                    If IsDate(sOneDoc) Then
                        If DateDiff(DateInterval.Second, Now(), CDate(sOneDoc)) > 0 Then
                            sOtherTime = sOneDoc
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Split keeps empty entries, so an empty Hours text becomes one entry that counts as
            ' hour 0.
            sYears = oTask.sYears.Split(Qualanix_csValueSeparator)
            sMonths = oTask.sMonths.Split(Qualanix_csValueSeparator)
            sDays = oTask.sDays.Split(Qualanix_csValueSeparator)
            sHours = oTask.sHours.Split(Qualanix_csValueSeparator)
            sMinutes = oTask.sMinutes.Split(Qualanix_csValueSeparator)
            sSeconds = oTask.sSeconds.Split(Qualanix_csValueSeparator)
            ' Week mode: for each year and month, the scan starts today for the current month or
            ' on the 1st for later months. It walks eight days, k from 0 to 7, and tests each
            ' day's weekday against sWeeks.
            If oTask.sCycle.ToLower = "week" Then
                For i = 1 To sYears.Length
                    sOneDoc = sYears(i - 1)
                    If IsNumeric(sOneDoc) Then
                        iOneYear = Integer.Parse(sOneDoc)
                    Else
                        iOneYear = 0
                    End If
                    ' Years before the current one, and non-numeric years turned into 0, are
                    ' skipped.
                    If iOneYear >= Today.Year Then
                        For j = 1 To sMonths.Length
                            sOneDoc = sMonths(j - 1)
                            If IsNumeric(sOneDoc) Then
                                iOneMonth = Integer.Parse(sOneDoc)
                                ' Skips earlier months; with past years already excluded above,
                                ' this can only fire for the current year.
                                If iOneYear <= Today.Year And iOneMonth < Today.Month Then Continue For

                                If iOneYear = Today.Year Then
                                    If iOneMonth = Today.Month Then
                                        dtNextDay = Today
                                    ElseIf iOneMonth > Today.Month Then
                                        sCDate = iOneYear & "-" & iOneMonth & "-01"
                                        If Not IsDate(sCDate) Then Continue For
                                        dtNextDay = CDate(sCDate)
                                    Else
                                        Continue For
                                    End If
                                ElseIf iOneYear > Today.Year Then
                                    sCDate = iOneYear & "-" & iOneMonth & "-01"
                                    If Not IsDate(sCDate) Then Continue For
                                    dtNextDay = CDate(sCDate)
                                Else
                                    Continue For
                                End If

                                k = 0
                                While 1
                                    dtThisDay = DateAdd(DateInterval.Day, k, dtNextDay)
                                    iOneDay = dtThisDay.Day

                                    ' DayToWeek turns the DayOfWeek value into the label searched
                                    ' for in sWeeks.
                                    sDayOfWeek = DayToWeek(dtThisDay.DayOfWeek)
                                    If oTask.sWeeks.IndexOf(sDayOfWeek) >= 0 Then
                                        For m = 1 To sHours.Length
                                            sOneDoc = sHours(m - 1)
                                            If IsNumeric(sOneDoc) Then
                                                iOneHour = Integer.Parse(sOneDoc)
                                            Else
                                                iOneHour = 0
                                            End If
                                            For n = 1 To sMinutes.Length
                                                sOneDoc = sMinutes(n - 1)
                                                If IsNumeric(sOneDoc) Then
                                                    iOneMinute = Integer.Parse(sOneDoc)
                                                Else
                                                    iOneMinute = 0
                                                End If
                                                For l = 1 To sSeconds.Length
                                                    sOneDoc = sSeconds(l - 1)
                                                    If IsNumeric(sOneDoc) Then
                                                        iOneSecond = Integer.Parse(sOneDoc)
                                                    Else
                                                        iOneSecond = 0
                                                    End If

                                                    sTime_NextExecuteTime = iOneYear & "-"
                                                    sTime_NextExecuteTime = sTime_NextExecuteTime & iOneMonth.ToString("00") & "-"
                                                    sTime_NextExecuteTime = sTime_NextExecuteTime & iOneDay.ToString("00") & " "
                                                    sTime_NextExecuteTime = sTime_NextExecuteTime & iOneHour.ToString("00") & ":"
                                                    sTime_NextExecuteTime = sTime_NextExecuteTime & iOneMinute.ToString("00") & ":"
                                                    sTime_NextExecuteTime = sTime_NextExecuteTime & iOneSecond.ToString("00")
                                                    ' Candidates that are not real dates, such as day 31
                                                    ' in a 30-day month or hour 24, fail IsDate and are
                                                    ' skipped. The first real one after now is returned
                                                    ' unless the one-off time comes first.
                                                    If IsDate(sTime_NextExecuteTime) Then
                                                        If DateDiff(DateInterval.Second, Now(), CDate(sTime_NextExecuteTime)) > 0 Then
                                                            If IsDate(sOtherTime) Then
                                                                If DateDiff(DateInterval.Second, CDate(sOtherTime), CDate(sTime_NextExecuteTime)) > 0 Then
                                                                    Return sOtherTime
                                                                End If
                                                            End If

                                                            Return sTime_NextExecuteTime
                                                        End If
                                                    Else
                                                        sTime_NextExecuteTime = ""
                                                    End If
                                                Next
                                            Next
                                        Next
                                    End If

                                    k = k + 1
                                    If k > 7 Then Exit While
                                End While
                            End If
                        Next
                    End If
                Next
            Else
                ' Day mode: every listed day of every listed month of every listed year.
                For i = 1 To sYears.Length
                    sOneDoc = sYears(i - 1)
                    If IsNumeric(sOneDoc) Then
                        iOneYear = Integer.Parse(sOneDoc)
                    Else
                        iOneYear = 0
                    End If
                    If iOneYear >= Today.Year Then
                        For j = 1 To sMonths.Length
                            sOneDoc = sMonths(j - 1)
                            If IsNumeric(sOneDoc) Then
                                iOneMonth = Integer.Parse(sOneDoc)
                                If iOneYear <= Today.Year And iOneMonth < Today.Month Then Continue For

                                ' Example: Years 'Y' for the current year Y, Months '1;6', Days
                                ' '15;月末', Hours '8', Minutes '30' and Seconds '0', with today in
                                ' month 3. Month 1 is skipped, and month 6 with day 15 gives
                                ' 'Y-06-15 08:30:00'. That time is in the future and is returned
                                ' before the month-end day is tried.
                                For k = 1 To sDays.Length
                                    sOneDoc = sDays(k - 1)
                                    If IsNumeric(sOneDoc) Then
                                        iOneDay = Integer.Parse(sOneDoc)
                                    ElseIf sOneDoc = "月末" Then
                                        iOneDay = gen.MaxDayOfMonth(iOneYear, iOneMonth, False)
                                    Else
                                        iOneDay = 0
                                    End If
                                    ' Skips days already past in the current month. For later
                                    ' months or years this test never fires, because the month or
                                    ' year comparison fails.
                                    If iOneYear <= Today.Year And iOneMonth <= Today.Month And iOneDay < Today.Day Then Continue For

                                    For m = 1 To sHours.Length
                                        sOneDoc = sHours(m - 1)
                                        If IsNumeric(sOneDoc) Then
                                            iOneHour = Integer.Parse(sOneDoc)
                                        Else
                                            iOneHour = 0
                                        End If
                                        For n = 1 To sMinutes.Length
                                            sOneDoc = sMinutes(n - 1)
                                            If IsNumeric(sOneDoc) Then
                                                iOneMinute = Integer.Parse(sOneDoc)
                                            Else
                                                iOneMinute = 0
                                            End If
                                            For l = 1 To sSeconds.Length
                                                sOneDoc = sSeconds(l - 1)
                                                If IsNumeric(sOneDoc) Then
                                                    iOneSecond = Integer.Parse(sOneDoc)
                                                Else
                                                    iOneSecond = 0
                                                End If

                                                sTime_NextExecuteTime = iOneYear & "-"
                                                sTime_NextExecuteTime = sTime_NextExecuteTime & iOneMonth.ToString("00") & "-"
                                                sTime_NextExecuteTime = sTime_NextExecuteTime & iOneDay.ToString("00") & " "
                                                sTime_NextExecuteTime = sTime_NextExecuteTime & iOneHour.ToString("00") & ":"
                                                sTime_NextExecuteTime = sTime_NextExecuteTime & iOneMinute.ToString("00") & ":"
                                                sTime_NextExecuteTime = sTime_NextExecuteTime & iOneSecond.ToString("00")
                                                ' Same check as in week mode: an invalid combination
                                                ' is cleared and the scan continues.
                                                If IsDate(sTime_NextExecuteTime) Then
                                                    If DateDiff(DateInterval.Second, Now(), CDate(sTime_NextExecuteTime)) > 0 Then
                                                        If IsDate(sOtherTime) Then
                                                            If DateDiff(DateInterval.Second, CDate(sOtherTime), CDate(sTime_NextExecuteTime)) > 0 Then
                                                                Return sOtherTime
                                                            End If
                                                        End If

                                                        Return sTime_NextExecuteTime
                                                    End If
                                                Else
                                                    sTime_NextExecuteTime = ""
                                                End If
                                            Next
                                        Next
                                    Next
                                Next
                            End If
                        Next
                    End If
                Next
            End If

            '周期内没有未到的时间时，取指定的其它执行时间(没有则为"")
            Return sOtherTime
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "计算任务的下次执行时间时出错", "", False, True)

            Return ""
        End Try
    End Function

    '保存任务执行时间
    Public Function SaveTask_ExecuteTime(ByVal oTask As Qualanix_S_TaskExecuteTime) As Boolean
        ' Replaces the task's ExecuteTime node with one built from the structure. It stores the
        ' lists exactly as given, along with the last and next run times, but not sExecuteTime.
        ' Like the other part writers, it needs the Task node to exist and returns False
        ' otherwise.
        Try
            Dim oXmlDoc As New XmlDocument()
            Dim oNode As XmlNode, oElement As XmlElement, oSubElement As XmlElement
            Dim sThisValue As String = ""

            RemoveXmlElement(psConfigFile, "/Tasks/Task/ExecuteTime[@Code='" & oTask.sCode & "']", "all", False)
            oXmlDoc.Load(psConfigFile)
            oNode = oXmlDoc.SelectSingleNode("/Tasks/Task[@Code='" & oTask.sCode & "']")
            If oNode Is Nothing Then Return False

            oElement = oXmlDoc.CreateElement("ExecuteTime")
            oElement.SetAttribute("Code", oTask.sCode)

            oSubElement = oXmlDoc.CreateElement("Cycle")
            oSubElement.InnerText = oTask.sCycle
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Years")
            oSubElement.InnerText = oTask.sYears
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Months")
            oSubElement.InnerText = oTask.sMonths
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Days")
            oSubElement.InnerText = oTask.sDays
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Weeks")
            oSubElement.InnerText = oTask.sWeeks
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Hours")
            oSubElement.InnerText = oTask.sHours
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Minutes")
            oSubElement.InnerText = oTask.sMinutes
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("Seconds")
            oSubElement.InnerText = oTask.sSeconds
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("OtherTimes")
            oSubElement.InnerText = oTask.sOtherTimes
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("LastExecuteTime")
            oSubElement.InnerText = oTask.sLastExecuteTime
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("NextExecuteTime")
            oSubElement.InnerText = oTask.sNextExecuteTime
            oElement.AppendChild(oSubElement)

            oNode.AppendChild(oElement)
            oXmlDoc.Save(psConfigFile)

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存任务执行时间时出错", "", True, True)

            Return False
        End Try
    End Function
#End Region

#Region "任务执行结果反馈相关函数定义"
    '任务执行结果反馈
    Public Structure Qualanix_S_TaskResultFeedback
        Public sCode As String
        ''' <summary>
        ''' Bit mask of Qualanix_E_ExecuteStatus values that trigger a report; 0 keeps the backup
        ''' methods from calling SendFeedbackResult at all. Example: 15 reports every outcome.
        ''' </summary>
        Public iCondition As Integer
        ''' <summary>
        ''' At least one of the two flags must be True for SendFeedbackResult to do anything.
        ''' </summary>
        Public bSendEmail As Boolean
        Public bSendMessage As Boolean
        Public sSmtpHost As String
        Public iSmtpPort As Integer
        Public sSmtpAccount As String
        ''' <summary>
        ''' The XML element carries the same spelling, so renaming either side alone breaks loading.
        ''' </summary>
        Public sSmtpPasswrod As String
        Public sToAddress As String
        Public sEnableSSL As String
        ''' <summary>
        ''' Target of gen.UrlGet or gen.UrlPost when bSendMessage is set.
        ''' </summary>
        Public sMsgSvrUrl As String
        Public sMsgMethod As String
        Public sMsgSvrUID As String
        Public sMsgSvrPWD As String
        Public sMsgRecCell As String
        Public sMsgOtherPara As String
    End Structure
    '获取任务的详细相关配置信息到结构体
    Public Function GetTask_ResultFeedback(ByVal sTaskCode As String) As Qualanix_S_TaskResultFeedback
        ' Reads the Feedback node with this code; a non-numeric Condition becomes 0, which
        ' disables reporting. SendEmail and SendMessage must be text CBool accepts, such as the
        ' 'True' or 'False' the writer stores, and SmtpPort must convert with CInt. Otherwise the
        ' default structure, which has reporting off, is returned. SmtpPasswrod, MsgSvrPWD and
        ' MsgOtherPara pass through gen.DeDes with psCryptKey.
        Dim oNull As Qualanix_S_TaskResultFeedback
        Try
            Dim oTask As New Qualanix_S_TaskResultFeedback
            Dim oXmlDoc As New XmlDocument()
            oXmlDoc.Load(psConfigFile)
            Dim oNode As XmlNode = oXmlDoc.SelectSingleNode("/Tasks/Task/Feedback[@Code='" & sTaskCode & "']")
            Dim sJson As String = JsonConvert.SerializeXmlNode(oNode)
            Dim oJson As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(sJson)
            oNode = Nothing
            oXmlDoc = Nothing

            oTask.sCode = sTaskCode
            If IsNumeric(oJson("Feedback").Item("Condition").ToString()) Then
                oTask.iCondition = Integer.Parse(oJson("Feedback").Item("Condition").ToString())
            Else
                oTask.iCondition = 0
            End If
            oTask.bSendEmail = CBool(oJson("Feedback").Item("SendEmail").ToString())
            oTask.bSendMessage = CBool(oJson("Feedback").Item("SendMessage").ToString())
            oTask.sSmtpHost = oJson("Feedback").Item("SmtpHost").ToString()
            oTask.iSmtpPort = CInt(oJson("Feedback").Item("SmtpPort").ToString())
            oTask.sSmtpAccount = oJson("Feedback").Item("SmtpAccount").ToString()
            oTask.sSmtpPasswrod = gen.DeDes(oJson("Feedback").Item("SmtpPasswrod").ToString(), psCryptKey, False)
            oTask.sToAddress = oJson("Feedback").Item("ToAddress").ToString()
            oTask.sEnableSSL = oJson("Feedback").Item("EnableSSL").ToString()
            oTask.sMsgSvrUrl = oJson("Feedback").Item("MsgSvrUrl").ToString()
            oTask.sMsgMethod = oJson("Feedback").Item("MsgMethod").ToString()
            oTask.sMsgSvrUID = oJson("Feedback").Item("MsgSvrUID").ToString()
            oTask.sMsgSvrPWD = gen.DeDes(oJson("Feedback").Item("MsgSvrPWD").ToString(), psCryptKey, False)
            oTask.sMsgRecCell = oJson("Feedback").Item("MsgRecCell").ToString()
            oTask.sMsgOtherPara = gen.DeDes(oJson("Feedback").Item("MsgOtherPara").ToString(), psCryptKey, False)

            Return oTask
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "从配置文件中获取任务执行结果反馈信息至结构体中时出错", "", False, True)

            Return oNull
        End Try
    End Function

    '保存任务执行结果反馈
    Public Function SaveTask_ResultFeedback(ByVal oTask As Qualanix_S_TaskResultFeedback) As Boolean
        ' Replaces the task's Feedback node. SmtpPasswrod, MsgSvrPWD and MsgOtherPara go through
        ' gen.EnDes with psCryptKey even when empty, unlike the backup-detail writers, which store
        ' an empty value as is. Needs the Task node to exist and returns False otherwise.
        Try
            Dim oXmlDoc As New XmlDocument()
            Dim oNode As XmlNode, oElement As XmlElement, oSubElement As XmlElement
            Dim sThisValue As String = ""

            RemoveXmlElement(psConfigFile, "/Tasks/Task/Feedback[@Code='" & oTask.sCode & "']", "all", False)
            oXmlDoc.Load(psConfigFile)
            oNode = oXmlDoc.SelectSingleNode("/Tasks/Task[@Code='" & oTask.sCode & "']")
            If oNode Is Nothing Then Return False

            oElement = oXmlDoc.CreateElement("Feedback")
            oElement.SetAttribute("Code", oTask.sCode)

            oSubElement = oXmlDoc.CreateElement("Condition")
            oSubElement.InnerText = oTask.iCondition
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SendEmail")
            oSubElement.InnerText = oTask.bSendEmail.ToString
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SendMessage")
            oSubElement.InnerText = oTask.bSendMessage.ToString
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SmtpHost")
            oSubElement.InnerText = oTask.sSmtpHost
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SmtpPort")
            oSubElement.InnerText = oTask.iSmtpPort
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SmtpAccount")
            oSubElement.InnerText = oTask.sSmtpAccount
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("SmtpPasswrod")
            oSubElement.InnerText = gen.EnDes(oTask.sSmtpPasswrod, psCryptKey, False)
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("ToAddress")
            oSubElement.InnerText = oTask.sToAddress
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("EnableSSL")
            oSubElement.InnerText = oTask.sEnableSSL
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("MsgSvrUrl")
            oSubElement.InnerText = oTask.sMsgSvrUrl
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("MsgMethod")
            oSubElement.InnerText = oTask.sMsgMethod
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("MsgSvrUID")
            oSubElement.InnerText = oTask.sMsgSvrUID
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("MsgSvrPWD")
            oSubElement.InnerText = gen.EnDes(oTask.sMsgSvrPWD, psCryptKey, False)
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("MsgRecCell")
            oSubElement.InnerText = oTask.sMsgRecCell
            oElement.AppendChild(oSubElement)
            oSubElement = oXmlDoc.CreateElement("MsgOtherPara")
            oSubElement.InnerText = gen.EnDes(oTask.sMsgOtherPara, psCryptKey, False)
            oElement.AppendChild(oSubElement)

            oNode.AppendChild(oElement)
            oXmlDoc.Save(psConfigFile)

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存任务执行结果反馈配置信息时出错", "", True, True)

            Return False
        End Try
    End Function
#End Region

#Region "删除任务"
    '删除任务
    Public Function DeleteTask(ByVal sTaskCode As String) As Boolean
        ' Removes the Task node with this code, with all its children, from the file and returns
        ' RemoveXmlElement's result. aTasks is left as it was, so ReadTasksToArray has to run
        ' afterwards to drop the task from memory and renumber the indexes.
        If String.IsNullOrEmpty(sTaskCode) Then Return False

        Return RemoveXmlElement(psConfigFile, "/Tasks/Task[@Code='" & sTaskCode & "']", "all", False)
    End Function
#End Region
#End Region

End Class
