/*
 * Runs database backup tasks as a Windows service. On start it loads the backup task list and, if
 * the software is registered and the list is an array, enables a one-second timer. Each tick scans
 * the tasks and starts a separate thread for each one whose next execution time lies between the
 * previous tick and now; the last-check time carries over between ticks and bounds that window.
 */
using System;
using System.Diagnostics;
using System.ServiceProcess;
using System.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CyteLix;


namespace RenveLio
{
    public partial class BackupDataBase : System.ServiceProcess.ServiceBase
    {
        // 标识 Windows 服务的事件日志的源名称
        private EventLog oEventLog = new EventLog();
        private MilaRa.Handling poEx = new MilaRa.Handling("Tasks");
        private TasksFun poTaskFun;
        private int piSelectedTaskIndex = -1;
        /// <summary>
        /// Exclusive lower bound of the due-time window; it moves to the current tick's time after
        /// each scan that completes.
        /// </summary>
        private DateTime pdLastCheck = DateTime.Now; // 上次检测任务的时间

        public BackupDataBase()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 当服务由 Service Control Manager (SCM) 或命令 net start <服务名>, 则启动服务
        /// 未指定需处理的启动参数 args();
        /// </summary>
        protected override void OnStart(string[] args)
        {
            try
            {
                ////初始化 ServiceBase 事件日志。
                oEventLog.Log = "Application";
                oEventLog.Source = ServiceName;

                //初始化任务;
                poTaskFun = new TasksFun("", TasksFun.Qualanix_E_TaskType.BackupDatabase);
                if (poTaskFun.IsRegistered)
                {
                    if (Information.IsArray(poTaskFun.aTasks))
                    {
                        TimerTasks.Interval = 1000;
                        // Resetting here means tasks whose time passed before the service started
                        // are not run on the first tick.
                        pdLastCheck = DateTime.Now;
                        TimerTasks.Enabled = true;
                    }
                }
                else
                {
                    // The timer is left disabled in this case, so no task runs while the service
                    // stays in this state.
                    poEx.SaveEvent("软件未注册，备份任务未执行。", "");
                }

            }
            catch (Exception ex)
            {
                poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, "启动服务时出错", "", false, true);
            }
        }

        /// <summary>
        /// 停止此服务则当 SCM 发送 ControlOptions.Stop 消息，或者当OnStop由非SCM
        ///调用时停止服务
        /// </summary>
        protected override void OnStop()
        {
            ////停止计时器
            TimerTasks.Enabled = false;
        }

        private void TimerTasks_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            CheckTasks();
        }

        private void CheckTasks()
        {
            try
            {
                int iMax = poTaskFun.aTasks.Length - 1;
                // Formatting and reparsing Now drops the fractional seconds, so the window ends on
                // a whole second; e.g. 10:00:01.700 becomes 10:00:01.
                DateTime ldNow = Conversions.ToDate(DateAndTime.Now.ToString());
                for (int i = 0; i <= iMax; i++)
                {
                    if (Information.IsDate(poTaskFun.aTasks[i].ExecuteTime.sNextExecuteTime))
                    {
                        // Starts a task whose next run time fell in the seconds since the last
                        // check, so a second the timer skipped is not lost.
                        DateTime ldNext = Conversions.ToDate(poTaskFun.aTasks[i].ExecuteTime.sNextExecuteTime);
                        // With pdLastCheck at 10:00:00 and ldNow at 10:00:01, a task due at
                        // 10:00:01 starts, while one due at 10:00:00 fell in the earlier tick's
                        // window.
                        if (ldNext > pdLastCheck && ldNext <= ldNow)
                        {
                            piSelectedTaskIndex = i;

                            Thread oThread = new Thread(new ParameterizedThreadStart(ExecuteTask));
                            // The index is passed as the thread argument, so each thread gets its
                            // own value of i; the scan does not wait for the backup to finish.
                            oThread.Start(i);
                        }
                    }
                }
                // Skipped when an exception is thrown, so the next tick scans again from the older
                // bound.
                pdLastCheck = ldNow;
            }
            catch (Exception ex)
            {
                poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, "检测任务是否已到运行时间时出错", "", false, true);
            }
        }

        private void ExecuteTask(object oTaskIndex)
        {
            poTaskFun.ExecuteTask((int)oTaskIndex);
        }
    }
}
