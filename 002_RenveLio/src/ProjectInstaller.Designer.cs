using System.Configuration.Install;
using System.ComponentModel;
using System.ServiceProcess;
using System.Diagnostics;

namespace RenveLio {
    public partial class ProjectInstaller : Installer {
        
        //Installer 重写以清理组件列表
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
        
        //安装程序需要该项
        //可使用 Windows 窗体设计器修改它
        //不要使用代码编辑器修改它。
        [DebuggerStepThrough()]
        private void InitializeComponent() {
            ServiceProcessInstaller1 = new ServiceProcessInstaller();
            ServiceInstaller1 = new ServiceInstaller();
            //
            //ServiceProcessInstaller1
            //
            ServiceProcessInstaller1.Account = ServiceAccount.LocalSystem;
            ServiceProcessInstaller1.Password = null;
            ServiceProcessInstaller1.Username = null;
            //
            //ServiceInstaller1
            //
            ServiceInstaller1.Description = "HCTC计划任务之数据库备份服务";
            ServiceInstaller1.DisplayName = "QualanixBackupDatabase";
            ServiceInstaller1.ServiceName = "QualanixBackupDatabase";
            ServiceInstaller1.StartType = ServiceStartMode.Automatic;
            //
            //ProjectInstaller
            //
            Installers.AddRange(new Installer[] { this.ServiceProcessInstaller1, this.ServiceInstaller1});
        }
        private System.ComponentModel.IContainer components;

        internal ServiceProcessInstaller ServiceProcessInstaller1;
        internal ServiceInstaller ServiceInstaller1;
    }
}
