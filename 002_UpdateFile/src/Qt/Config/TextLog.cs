/*
 * Appends timestamped text entries to a log file whose name is rebuilt on every write from a
 * prefix and the current time. Depending on the chosen period, a new file therefore starts
 * whenever the minute, hour or day rolls over. The constructors fix the directory, prefix and
 * period. Every WriteLog overload formats one entry, asks GetNewFilePath for the current file
 * (which also creates a missing directory) and appends the entry in UTF-8. Each I/O exception is
 * caught and dropped, so a failed write loses the entry without telling the caller.
 */
using System;

namespace UpdateFile.Qt.Config
{
    /// <summary>
    /// Instances hold no open file handle, because each write opens, appends and closes through
    /// File.AppendAllText. One instance can therefore be kept for the life of the process without
    /// disposal.
    /// </summary>
    public class TextLog
    {
        /// <summary>
        /// 保存周期类型
        /// </summary>
        public enum SaveTpye
        {
            /// <summary>
            /// 每分钟保存
            /// </summary>
            Minute = 0,
            /// <summary>
            /// 每小时保存
            /// </summary>
            Hour = 1,
            /// <summary>
            /// 每天保存
            /// </summary>
            Day = 2,
        }
        /// <summary>
        /// 文件存放目录
        /// </summary>
        public string VSaveLogDir;
        /// <summary>
        /// 保存周期类型
        /// </summary>
        private SaveTpye VSaveType;

        /// <summary>
        /// 存储文件名的前缀
        /// </summary>
        private string VStrFilePrefix;

        /// <summary>
        /// 构造函数
        /// </summary>
        public TextLog()
        {
            // 默认保存日志到可执行文件所在目录下
            VSaveLogDir = System.Windows.Forms.Application.StartupPath + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(320);
            // 默认每天保存一个文件
            VSaveType = SaveTpye.Day;
            // 没有文件名前缀
            VStrFilePrefix = "";
        }

        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="LogFolder">保存日志文件的目录</param>
        /// <param name="SaveFilePrefix">保存文件名的前缀</param>
        /// <param name="SaveIntervalType">保存周期类型</param>
        public TextLog(string LogFolder, string SaveFilePrefix = "", SaveTpye SaveIntervalType = SaveTpye.Day)
        {
            try
            {
                // 传递保存目录
                if (string.IsNullOrWhiteSpace(LogFolder))
                {
                    // 没有传递时，保存在执行程序下

                    LogFolder = System.Windows.Forms.Application.StartupPath + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(320);
                }
                // Only a null, empty or whitespace-only LogFolder is replaced with the
                // startup-directory default. Any other value is kept as given, and a relative path
                // then resolves against the current working directory.
                VSaveLogDir = LogFolder;
                // 保存周期类型
                VSaveType = SaveIntervalType;
                // 文件名的前缀
                VStrFilePrefix = SaveFilePrefix;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// 获取保存日志的文件完整路径
        /// </summary>
        /// <returns>返回文件名字符串</returns>
        private string GetNewFilePath()
        {
            string strFileName;
            // The format string picked per period decides how often the name changes. Two writes
            // within the same period produce the same name and share a file, and the first write
            // after the period ends starts a new one.
            switch (VSaveType)
            {
                case SaveTpye.Minute:
                    strFileName = VStrFilePrefix + Microsoft.VisualBasic.DateAndTime.Now.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(334)) + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(362);
                    break;
                case SaveTpye.Hour:
                    strFileName = VStrFilePrefix + Microsoft.VisualBasic.DateAndTime.Now.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(374)) + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(362);
                    break;
                case SaveTpye.Day:
                    strFileName = VStrFilePrefix + Microsoft.VisualBasic.DateAndTime.Now.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(398)) + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(362);
                    break;
                default:
                    // Reached only when VSaveType holds a value outside the three named members,
                    // for example (SaveTpye)5. The path is then the directory itself, and the
                    // later append fails inside its catch.
                    strFileName = "";
                    break;
            }


            // Built by plain concatenation, not Path.Combine, so the directory string must already
            // end with a separator. Otherwise the name is glued onto the last folder name:
            // "C:\logs" plus "name" gives "C:\logsname".
            string strRetPath = VSaveLogDir + strFileName;
            // Creation is attempted on every call. If it fails, the exception is dropped, and the
            // caller's append will then fail and be dropped too.
            try
            {
                // 检查目录是否存在，在目录不存在的情况下尝试创建
                if (!System.IO.Directory.Exists(VSaveLogDir)) System.IO.Directory.CreateDirectory(VSaveLogDir);
            }
            catch (Exception)
            {
            }
            return strRetPath;
        }

        /// <summary>
        /// 写入文字的日志文件
        /// </summary>
        /// <param name="Content">要记录的内容</param>
        public void WriteLog(string Content)
        {
            string strContent;
            DateTime dt = DateTime.Now;
            // The timestamp is padded with trailing spaces to 20 characters so the message text
            // lines up, and a timestamp of 20 or more characters is not cut. A null Content
            // concatenates as empty, leaving only the timestamp and the KX0HrYNeb(460) string.
            strContent = (dt.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(418))).PadRight(20) + Content + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460);

            try
            {
                // AppendAllText creates the file when it does not exist. A file locked by another
                // writer raises an exception that is swallowed, losing this entry.
                System.IO.File.AppendAllText(GetNewFilePath(), strContent, System.Text.Encoding.UTF8);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// 写入文字的日志文件
        /// </summary>
        /// <param name="PointTitle">程序点标题</param>
        /// <param name="ex">异常指针</param>
        public void WriteLog(string PointTitle, ref Exception ex)
        {
            // The entry is built before the try, so a null ex throws NullReferenceException to the
            // caller instead of being swallowed. The method never assigns ex, so ref is not needed
            // to read it.
            string strContent = (DateTime.Now.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(418))).PadRight(20) + PointTitle + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(468) + ex.Message + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460) + ex.StackTrace + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460);

            try
            {
                System.IO.File.AppendAllText(GetNewFilePath(), strContent, System.Text.Encoding.UTF8);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// 写入文字的日志文件
        /// </summary>
        /// <param name="PointTitle">程序点标题</param>
        /// <param name="ex">异常指针</param>
        public void WriteLog(string PointTitle, ref string ex)
        {
            // A null ex string concatenates as empty, so unlike the Exception overloads this one
            // does not throw on null. No stack trace is written.
            string strContent = (DateTime.Now.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(418))).PadRight(20) + PointTitle + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(468) + ex + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460);

            try
            {
                System.IO.File.AppendAllText(GetNewFilePath(), strContent, System.Text.Encoding.UTF8);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// 写入文字的日志文件
        /// </summary>
        /// <param name="PointTitle">程序点标题</param>
        /// <param name="AppText">程序相关描述</param>
        /// <param name="ex">异常指针</param>
        public void WriteLog(string PointTitle, string AppText, ref Exception ex)
        {
            // Writes title, AppText, message and stack trace, each separated by the strings from
            // KX0HrYNeb(468) or KX0HrYNeb(460). As in the two-argument Exception overload, ex must
            // be non-null.
            string strContent = (DateTime.Now.ToString(UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(418))).PadRight(20) + PointTitle + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(468) + AppText + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460) + ex.Message + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460) + ex.StackTrace + UpdateFile.vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(460);

            try
            {
                // As in the other overloads, the period current at this moment decides which file
                // receives the whole entry.
                System.IO.File.AppendAllText(GetNewFilePath(), strContent, System.Text.Encoding.UTF8);
            }
            catch (Exception)
            {
            }
        }
    }
}
