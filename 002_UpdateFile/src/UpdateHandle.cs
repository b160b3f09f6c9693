/*
 * Replaces an update program with a new copy and relaunches it. UpdateSelfHandle downloads an
 * archive with WebClient and extracts it with SevenZip into a folder under the startup path. When
 * extraction ends, ExtractFinishedHandle starts the extracted executable, passing this
 * executable's path in its arguments, and then ends this process. UpdateSelfHandle_ and OldV10
 * instead kill processes running from a target path, overwrite that file with the current
 * executable, start it and exit. Processes are matched case-insensitively on both name and
 * main-module path.
 */
using System;
using System.Linq;
using System.Windows;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using static UpdateFile.AppConfigSet;
using Microsoft.VisualBasic.CompilerServices;
using SevenZip;

/// <summary>
/// 文件更新处理过程内部类，主要处理对应逻辑
/// </summary>
namespace UpdateFile
{
    public class UpdateHandle
    {
        /// <summary>
        /// Runs when the extraction started by UpdateSelfHandle ends. It deletes the downloaded
        /// archive, picks the executable to launch from e.VDir and hands over to it, ending the
        /// application whether the launch succeeds or throws.
        /// </summary>
        private static void ExtractFinishedHandle(object sender, EndProgressEventArgs e)
        {
            try
            {
                // A failed archive delete is ignored so the launch still goes ahead.
                File.Delete(e.FileName);
            }
            catch (Exception)
            {
            }
            try
            {
                string VUpdataFileOrginPath = e.VDir + GetText(678);
                // If the expected file is absent, the first file matching the GetText(718) pattern
                // is used; if none match, the original path is kept and Process.Start throws into
                // the catch.
                if (!File.Exists(VUpdataFileOrginPath))
                {
                    string[] strFiles = Directory.GetFiles(e.VDir, GetText(718));
                    if (strFiles.Count() > 0)
                        VUpdataFileOrginPath = strFiles[0];
                }
                // The current executable's path is placed between two fixed strings in the
                // arguments, so the started program learns which program it replaces.
                Process.Start(VUpdataFileOrginPath, GetText(732) + System.Windows.Forms.Application.ExecutablePath + GetText(766));
                ProjectData.EndApp();
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog(GetText(772), ref ex);
                ProjectData.EndApp();
            }
        }

        /// <summary>
        /// 自我更新第一步：下载更新程序自己的压缩包并同步解压，解压完成后由 ExtractFinishedHandle
        /// 启动新的更新程序（第二步 SelfUpdate -s）并结束本程序
        /// </summary>
        public static void UpdateSelfHandle()
        {
            try
            {
                string VUrl = GetDownFileAddress(Module1.MAppSet.UpdateFileDownUrl);
                // The archive is saved in the parent folder and extracted into the UpdateSelf
                // subfolder. CreateDirectory also creates that parent, which DownloadFile needs to
                // exist.
                string VDir = System.Windows.Forms.Application.StartupPath + @"\Start_UpdateProgram_Server_DownApp\UpdateSelf";
                string VSavePath = System.Windows.Forms.Application.StartupPath + @"\Start_UpdateProgram_Server_DownApp\" + Path.GetFileName(VUrl);
                Directory.CreateDirectory(VDir);
                using (System.Net.WebClient VClient = new System.Net.WebClient())
                {
                    VClient.DownloadFile(VUrl, VSavePath);
                }
                // Points SevenZip at 7z.dll under LocalApplicationData\UpdateFile before the
                // extractor is created.
                SevenZipBase.SetLibraryPath(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + @"\UpdateFile\7z.dll");
                SevenZipExtractor VExtractor = new SevenZipExtractor(VSavePath, "", "", 0, "");
                // Events are raised synchronously instead of being marshalled to another context.
                VExtractor.EventSynchronization = EventSynchronizationStrategy.AlwaysSynchronous;
                VExtractor.ExtractionFinished += ExtractFinishedHandle;
                VExtractor.ExtractArchive(VDir);
            }
            catch (Exception ex)
            {
                // Any failure, including the download, is only logged and the application keeps
                // running.
                Module1.MLog.WriteLog("UpdateHandle UpdateSelfHandle Error", ref ex);
            }
        }

        /// <summary>
        /// Every matching process is killed and awaited, with no break, so all copies stop. On any
        /// exception the error is logged and this application is not ended.
        /// </summary>
        public static void UpdateSelfHandle_(string VSourcesFilePath)
        {
            try
            {
                Process[] _processes = Process.GetProcesses();
                for (int i = 0; i < _processes.Length; i++)
                {
                    Process process = _processes[i];
                    // Requiring both the name and the main-module path to match leaves other
                    // processes with the same name running.
                    if (process.ProcessName.ToLower() == Path.GetFileNameWithoutExtension(VSourcesFilePath).ToLower()
                        && process.Modules[0].FileName.ToLower() == VSourcesFilePath.ToLower())
                    {
                        process.Kill();
                        process.WaitForExit();
                    }
                }
                // The old file is deleted first because File.Copy without an overwrite flag throws
                // when the destination exists.
                File.Delete(VSourcesFilePath);
                File.Copy(System.Windows.Forms.Application.ExecutablePath, VSourcesFilePath);
                Process.Start(VSourcesFilePath, GetText(804) + System.Windows.Forms.Application.ExecutablePath + GetText(766));
                ProjectData.EndApp();
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog(GetText(830), ref ex);
            }
        }

        /// <summary>
        /// 删除对应文件
        /// </summary>
        /// <param name="VFilePath">文件全路径</param>
        public static void DeleteUpdateFile(string VFilePath)
        {
            // A null or whitespace path returns without doing anything; the trimmed path is used
            // for both matching and deleting.
            string VNewPath = VFilePath == null ? null : VFilePath.Trim();
            if (string.IsNullOrWhiteSpace(VNewPath))
                return;
            try
            {
                Process[] _processes = Process.GetProcesses();
                for (int i = 0; i < _processes.Length; i++)
                {
                    Process process = _processes[i];
                    if (process.ProcessName.ToLower() == Path.GetFileNameWithoutExtension(VNewPath).ToLower()
                        && process.Modules[0].FileName.ToLower() == VNewPath.ToLower())
                    {
                        process.Kill();
                        process.WaitForExit();
                        // Only the first matching process is stopped.
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog(GetText(862), ref ex);
            }
            // A failed process scan (under Mono a process that ends mid-scan throws) must not keep the file.
            Thread.Sleep(200);
            // Sits outside the try, so a failed delete propagates to the caller.
            File.Delete(VNewPath);
        }

        /// <summary>
        /// 结束占用对应文件的进程
        /// </summary>
        /// <param name="VFilePath">文件全路径</param>
        private static void KillFileProcess(string VFilePath)
        {
            // Uses the same scan as DeleteUpdateFile; errors are logged, not rethrown.
            try
            {
                Process[] _processes = Process.GetProcesses();
                for (int i = 0; i < _processes.Length; i++)
                {
                    Process process = _processes[i];
                    if (process.ProcessName.ToLower() == Path.GetFileNameWithoutExtension(VFilePath).ToLower()
                        && process.Modules[0].FileName.ToLower() == VFilePath.ToLower())
                    {
                        process.Kill();
                        process.WaitForExit();
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog(GetText(862), ref ex);
            }
        }

        /// <summary>
        /// 获取对应的下载文件地址
        /// </summary>
        public static string GetDownFileAddress(string VUrl)
        {
            string downUrl = VUrl;
            // A URL containing either marker is returned unchanged. VUrl must not be null, since
            // ToLower runs before any check.
            if (downUrl.ToLower().IndexOf(GetText(894)) > -1 || downUrl.ToLower().IndexOf(GetText(912)) > -1)
                return downUrl;
            // Only the first character is compared, so "x.zip" becomes GetText(122) + "x.zip",
            // while a path already starting with it stays as is. Empty input skips this and yields
            // BassUri + UpdateToke.
            if (!string.IsNullOrWhiteSpace(downUrl) && downUrl.Substring(0, 1) != GetText(122))
                downUrl = GetText(122) + downUrl;
            string sReturnUrl = Module1.MUpdateConfig.BassUri + Module1.MUpdateConfig.UpdateToke + downUrl;
            return sReturnUrl;
        }

        /// <summary>
        /// 老版本更新方式
        /// </summary>
        public static void OldV10()
        {
            string VUrl = System.Windows.Forms.Application.StartupPath + GetText(932);
            // The target is killed before the try, so a scan failure is logged there and the copy
            // is still attempted.
            KillFileProcess(VUrl);
            try
            {
                // The short pause gives the killed process time to release the file before it is
                // deleted.
                Thread.Sleep(100);
                File.Delete(VUrl);
                File.Copy(System.Windows.Forms.Application.ExecutablePath, VUrl);
                Process.Start(VUrl, GetText(804) + System.Windows.Forms.Application.ExecutablePath + GetText(766));
                ProjectData.EndApp();
            }
            catch (Exception ex)
            {
                // Failure is only logged; the application keeps running.
                Module1.MLog.WriteLog(GetText(958), ref ex);
            }
        }

        internal static string GetText(int index)
        {
            // All text in this class comes through this index lookup.
            return vJiGl01UUJfXfNWas3.DyyVDbaRvM1YfIq9il.KX0HrYNeb(index);
        }
    }
}
