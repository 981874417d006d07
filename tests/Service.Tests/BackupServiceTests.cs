using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using CyteLix;
using RenveLio;
using TestCommon;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Service.Tests
{
    /// <summary>The database-backup service as mono-service runs it, and its timer behind the licence check.</summary>
    public class BackupServiceTests : IDisposable
    {
        /// <summary>
        /// A new GUID per test instance keeps each test's files apart. The trailing slash lets
        /// later code append file names directly.
        /// </summary>
        private readonly string psDir = Path.Combine(Path.GetTempPath(), "svc_" + Guid.NewGuid().ToString("N")) + "/";

        public BackupServiceTests() { Directory.CreateDirectory(psDir); }

        public void Dispose() { Directory.Delete(psDir, true); }

        private string EventLog()
        {
            // Today's task event log is read from the temp folder. A missing file returns an empty
            // string, so the Contains checks fail instead of throwing.
            string sFile = psDir + "Log/QualanixEvent_Tasks_" + DateTime.Today.ToString("yyyyMMdd") + ".Log";
            return File.Exists(sFile) ? File.ReadAllText(sFile) : "";
        }

        private static void WaitUntil(Func<bool> done)
        {
            // Polls up to 150 times at 100 ms, about 15 seconds. On timeout it returns quietly and
            // leaves the following asserts to fail.
            for (int i = 0; i < 150 && !done(); i++) Thread.Sleep(100);
        }

        [Fact]
        public void StartedByMonoServiceUnregisteredItRecordsTheEventAndRunsNothing()
        {
            string sBin = Path.GetDirectoryName(new Uri(typeof(BackupDataBase).Assembly.CodeBase).LocalPath);
            // All build files are copied so the service runs from the temp folder and writes its
            // log and config there.
            foreach (string sFile in Directory.GetFiles(sBin)) File.Copy(sFile, psDir + Path.GetFileName(sFile));
            var psi = new ProcessStartInfo("mono-service", "-l:" + psDir + "svc.lock -d:" + psDir + " RenveLio.exe") { UseShellExecute = false, WorkingDirectory = psDir };
            Process.Start(psi).WaitForExit();
            // The launcher has exited, but the lock file is still awaited before the finally block
            // reads it.
            WaitUntil(() => File.Exists(psDir + "svc.lock"));
            try
            {
                WaitUntil(() => EventLog().Contains("软件未注册"));
                Assert.Contains("事件内容: 软件未注册，备份任务未执行。", EventLog());
                Assert.False(File.Exists(psDir + "Tasks.BackupDatabase.xml"));
            }
            finally
            {
                // The lock file holds the service's process id. Killing it in finally stops the
                // service even when an assert fails.
                Process.Start("kill", File.ReadAllText(psDir + "svc.lock").Trim()).WaitForExit();
            }
        }

        private static TasksFun.Qualanix_S_TaskInformation Task(string sCode, int iPort, string sPassword, string sBackupPath)
        {
            var t = new TasksFun.Qualanix_S_TaskInformation { sCode = sCode, sDesc = "sales", iStatus = TasksFun.Qualanix_E_TaskStatus.Normal };
            t.bdTask = new TasksFun.Qualanix_S_BackupDatabase
            {
                sCode = sCode, sDesc = "sales", sDB_Driver = "SqlClient", sDB_NTAuthentication = "0", sDB_ServerName = "127.0.0.1", iDB_ServerPort = iPort,
                sDB_UID = "sa", sDB_PWD = sPassword, sDB_DatabaseName = "sales", iDB_ConnectionTimeout = 5, sBak_BackupPath = sBackupPath, sBak_BackupName = sCode + ".bak",
                sBak_MappedDrive = "", sBak_MappedPath = "", sBak_ShareUserID = "", sBak_ShareUserPwd = "", bBak_CheckSum = true, bBak_OverWrite = true
            };
            // no cycle time ahead: the task runs once, at its extra time three seconds from now
            t.ExecuteTime = new TasksFun.Qualanix_S_TaskExecuteTime
            {
                sCode = sCode, sCycle = "date", sYears = "2000", sMonths = "1", sDays = "1", sWeeks = "", sHours = "0", sMinutes = "0", sSeconds = "0",
                sOtherTimes = DateTime.Now.AddSeconds(3).ToString("yyyy-MM-dd HH:mm:ss"), sLastExecuteTime = "", sNextExecuteTime = "", sExecuteTime = ""
            };
            t.Feedback = new TasksFun.Qualanix_S_TaskResultFeedback
            {
                sCode = sCode, sSmtpHost = "", sSmtpAccount = "", sSmtpPasswrod = "", sToAddress = "", sEnableSSL = "", sMsgSvrUrl = "", sMsgMethod = "get",
                sMsgSvrUID = "", sMsgSvrPWD = "", sMsgRecCell = "", sMsgOtherPara = ""
            };
            return t;
        }

        [Fact]
        public void TheTimerRunsDueBackupTasksAndRecordsFailedOnes()
        {
            // The log path comes from the shared handler's private psAppPath. Setting it makes
            // EventLog find the service's entries.
            typeof(MilaRa.Handling).GetField("psAppPath", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(Mod_Tasks.poEx, psDir);
            using (var server = new SqlServerStandIn("sa", "s3cret"))
            {
                var svc = new BackupDataBase();
                var tasks = new TasksFun(psDir + "Tasks.BackupDatabase.xml", TasksFun.Qualanix_E_TaskType.BackupDatabase);
                // A fresh TasksFun reports unregistered, so the flag is forced on below.
                Assert.False(tasks.IsRegistered);
                // behind the licence check
                tasks.IsRegistered = true;
                tasks.piTaskType = TasksFun.Qualanix_E_TaskType.BackupDatabase;
                tasks.psConfigFile = psDir + "Tasks.BackupDatabase.xml";
                // An empty Tasks root gives SaveTaskInfo a document to add the tasks to.
                File.WriteAllText(tasks.psConfigFile, "<Tasks></Tasks>");
                Assert.True(tasks.SaveTaskInfo(Task("D1", server.Port, "s3cret", psDir)));
                Assert.True(tasks.SaveTaskInfo(Task("D2", server.Port, "wrong", psDir)));
                // The timer works on this injected instance instead of the service's own.
                typeof(BackupDataBase).GetField("poTaskFun", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(svc, tasks);
                // a tick every four seconds skips the second the tasks are due in
                svc.TimerTasks.Interval = 4000;
                svc.TimerTasks.Enabled = true;
                // D2 still logs completion after its login fails, so waiting on it covers both
                // tasks.
                WaitUntil(() => File.Exists(psDir + "D1.bak") && EventLog().Contains("[D2]任务完成"));
                svc.TimerTasks.Enabled = false;
                Assert.Contains("Database: sales", File.ReadAllText(psDir + "D1.bak"));
                Assert.Contains("[D2]执行备份数据库任务时异常", EventLog());
                Assert.Contains("login refused: sa", server.Lines());
                // After the one-off run, D1 has a last execution time, and with no cycle left its
                // next time stays empty.
                var saved = System.Xml.Linq.XDocument.Load(tasks.psConfigFile).Descendants("ExecuteTime").First(e => (string)e.Attribute("Code") == "D1");
                Assert.NotEqual("", saved.Element("LastExecuteTime").Value);
                Assert.Equal("", saved.Element("NextExecuteTime").Value);
            }
        }
    }
}
