using System;
using System.ComponentModel;
using System.Diagnostics;
using System.ServiceProcess;

namespace RenveLio {
    public partial class BackupDataBase : ServiceBase {
        //ServiceBase 重写以清理组件列表。
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing) {
            try {
                if (disposing && components != null) {
                    components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }

        //Windows 服务进程的主入口点。 
        [MTAThread]
        [DebuggerNonUserCode()]
        public static void Main() {
            ServiceBase[] ServicesToRun = new ServiceBase[] { new BackupDataBase() };
            ServiceBase.Run(ServicesToRun);
        }

        //此过程是 Windows 服务设计器所必需的。 
        //可以使用 Windows 服务设计器修改它。  
        //不要使用代码编辑器修改它。
        [DebuggerStepThrough()]
        private void InitializeComponent() {
            TimerTasks = new System.Timers.Timer();
            ((System.ComponentModel.ISupportInitialize)TimerTasks).BeginInit();
            //
            //TimerTasks
            //
            TimerTasks.Interval = 1000;
            TimerTasks.Elapsed += new System.Timers.ElapsedEventHandler(TimerTasks_Elapsed);
            //
            //BackupDataBase
            //
            this.ServiceName = "RenveLio";
            ((System.ComponentModel.ISupportInitialize)TimerTasks).EndInit();
        }

        private System.ComponentModel.IContainer components;

        internal System.Timers.Timer TimerTasks;
    }
}
