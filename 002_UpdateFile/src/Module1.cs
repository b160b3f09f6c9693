/*
 * Starts the update program. Main first checks that both the entry and executing assemblies carry
 * one fixed public key token, and kills the process if either does not. It then hands the command
 * line to a single-instance Custom application host. OnStartup chooses the arguments for
 * CommandHand.Initial: a fixed argument set when none were given and an Update.exe beside the
 * executable passes OldVersionVersionHandle's token check, otherwise the real command line. It
 * then runs a WPF application on MainWindow.xaml.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using static UpdateFile.CommandHandle_;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using UpdateFile.Lh.Config;

namespace UpdateFile
{
    internal static class Module1
    {
        public const float MUpdateApplicationVerison = 1.1f;
        /// <summary>
        /// Log written under the name Update with the day save type; every failure caught in this
        /// class is reported here.
        /// </summary>
        public static Qt.Config.TextLog MLog = new Qt.Config.TextLog("", "Update", Qt.Config.TextLog.SaveTpye.Day);
        /// <summary>
        /// Configuration read from Config.xml in the executable's startup folder.
        /// </summary>
        public static Xml_Config MConfig = new Xml_Config(System.Windows.Forms.Application.StartupPath + "\\Config.xml");
        public static CommandHandle_.Config MUpdateConfig = new CommandHandle_.Config();
        public static AppConfigSet.Update MAppSet;
        public static AppConfigSet.Update.UpdateInfo MAppSetFrist;

        [STAThread]
        public static void Main(string[] Arges)
        {
            Custom app = null;
            // Runs before the application host exists, so a failed token check ends the process
            // before any window or single-instance handling starts.
            Crypt();
            app = new Custom();
            app.Run(Arges);
        }

        private static void Crypt()
        {
            byte[] tCr;
            string str;
            byte[] oV;
            int oS;
            int i;
            bool isFind;

            str = "";
            tCr = Assembly.GetEntryAssembly().GetName().GetPublicKeyToken();
            // Each token byte becomes two uppercase hex digits, e.g. byte 47 gives "2F", so an
            // 8-byte token yields 16 characters; both sides are lowered before comparing, so case
            // does not matter.
            for (i = 0; i <= tCr.Length - 1; i++)
            {
                str = str + tCr[i].ToString("X2");
            }

            isFind = str.ToLower() == "2f5d1ddf128b8598".ToLower();
            if (isFind == false)
            {
                Process.GetCurrentProcess().Kill();
            }

            // Repeats the check for the executing assembly, which can differ from the entry
            // assembly when this code is loaded by another program.
            oV = Assembly.GetExecutingAssembly().GetName().GetPublicKeyToken();
            str = "";
            for (i = 0; i <= oV.Length - 1; i++)
            {
                oS = oV[i];
                str = str + oS.ToString("X2");
            }

            isFind = str.ToLower() == "2f5d1ddf128b8598".ToLower();
            if (isFind == false)
            {
                Process.GetCurrentProcess().Kill();
            }
        }

        public static bool OldVersionVersionHandle()
        {
            try
            {
                string s = Path.Combine(System.Windows.Forms.Application.StartupPath, "Update.exe");
                // Only an executable whose file name, extension included, is exactly old skips the
                // Update.exe check.
                if (Path.GetFileName(System.Windows.Forms.Application.ExecutablePath).ToLower() == "old")
                {
                    return false;
                }
                else if (File.Exists(s))
                {
                    // A load failure makes the helper return "#", which cannot equal a hex token,
                    // so the result is false.
                    return GetPublicKeyTokenFromFile(s).ToLower() == "<public-key-token>".ToLower();
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                MLog.WriteLog("初始化OldVersionVersionHandle失败!", ref ex);
                return false;
            }
        }

        private static string GetPublicKeyTokenFromFile(object fileName)
        {
            string str;
            byte[] buffer;
            int i;
            int b;

            try
            {
                // Loads the file's bytes as an assembly into the current process just to read its
                // name; any failure, including a file that is not an assembly, is logged and
                // yields "#".
                buffer = Assembly.Load(File.ReadAllBytes(fileName.ToString())).GetName().GetPublicKeyToken();
                str = "";
                for (i = 0; i <= checked(buffer.Length - 1); i++)
                {
                    b = buffer[i];
                    str = str + b.ToString("X2");
                }
                return str.ToLower();
            }
            catch (Exception ex)
            {
                MLog.WriteLog("获取获取文件的MD5值失败!", ref ex);
                return "#";
            }
        }

        internal class Custom : WindowsFormsApplicationBase
        {
            public Custom()
            {
                // Later launches are routed to OnStartupNextInstance, whose empty body means their
                // arguments are dropped.
                this.IsSingleInstance = true;
            }

            /// <summary>
            /// 在某一个应用程序启动时由 Run 调用。
            /// -------------
            /// 应用程序启动事件处理函数
            /// -------------
            /// StartupEventArgs.CommandLine 包含用户的命令行参数
            /// 可以通过此参数获取应用程序的启动参数
            /// </summary>
            /// <param name="eventArgs">该事件处理函数所使用的事件数据。</param>
            protected override bool OnStartup(Microsoft.VisualBasic.ApplicationServices.StartupEventArgs eventArgs)
            {
                System.Windows.Application app;

                // Only an argument-free start consults Update.exe; any given arguments are passed
                // on unchanged.
                if (eventArgs.CommandLine.Count == 0 && OldVersionVersionHandle())
                {
                    CommandHand.Initial(new string[] { "-File", "写入文件到指定目录", "-HandProtocol" });
                }
                else
                {
                    CommandHand.Initial(eventArgs.CommandLine.ToArray());
                }

                app = new System.Windows.Application();
                app.StartupUri = new Uri("MainWindow.xaml", UriKind.Relative);
                app.ShutdownMode = System.Windows.ShutdownMode.OnLastWindowClose;
                app.Run();
                // Returning false stops the base Run from going on to its own form loop once the
                // WPF application has closed.
                return false;
            }

            protected override bool OnUnhandledException(Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs e)
            {
                Exception ex;

                // The user sees the message box before the exception is written to the log.
                Interaction.MsgBox("未知错误，打开程序失败!", MsgBoxStyle.OkOnly, "信息");
                ex = e.Exception;
                MLog.WriteLog("崩溃", ref ex);
                return true;
            }

            protected override void OnStartupNextInstance(Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs eventArgs)
            {
            }
        }
    }
}
