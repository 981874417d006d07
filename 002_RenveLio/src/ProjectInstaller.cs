/*
 * Registers the service for installation, running as LocalSystem and starting automatically,
 * through the designer-built installers.
 */
using System.ComponentModel;
using System.Configuration.Install;

namespace RenveLio {
    
    //添加一个自定义 < RunInstaller(True) > 属性，
    //确保它是项目自定义项安装程序类的属性。
    [RunInstaller(true)]
    public partial class ProjectInstaller : Installer {
        public ProjectInstaller() {
            //此调用是设计器所必需的。
            InitializeComponent();
        }
    }
}
