/*
 * Runs a client update: on load it reads the update settings, downloads an XML update manifest,
 * picks the first update entry whose version range covers the client version, optionally asks the
 * user, shows info, kills client processes and backs up files, then downloads the update file on a
 * thread-pool thread. The download thread reports to the UI through Dispatcher.Invoke into SetUI
 * with state codes, and state 3 either queues a 7-Zip extraction into the start folder or finishes
 * at once. The shared counter mDownCount, guarded by mLock when decremented, tracks downloads
 * still in progress. When UpdateFinished brings it to zero, it shows the success message, runs the
 * configured file and closes the window. Progress bars are registered by name in StackPanel1 so
 * that worker callbacks can find them again with FindName.
 */
#region using

using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.IO;
using System.Net;
using System.Threading;
using System.ComponentModel;
using System.Diagnostics;
using Application = System.Windows.Forms.Application;
using MessageBox = System.Windows.Forms.MessageBox;
using System.Text.RegularExpressions;
using Microsoft.Win32;
using UpdateFile.Lh;
using UpdateFile.Qt;
using UpdateFile.My;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SevenZip;
using Control = System.Windows.Forms.Control;
using MessageBoxButtons = System.Windows.Forms.MessageBoxButtons;
using MessageBoxIcon = System.Windows.Forms.MessageBoxIcon;
using Window = System.Windows.Window;
using Cursor = System.Windows.Input.Cursor;
using Cursors = System.Windows.Input.Cursors;

#endregion

namespace UpdateFile
{
    public partial class MainWindow : Window
    {

        #region MainForm

        public MainWindow()
        {
            // MainWindow_Loaded drives the whole update run, so nothing starts until the window
            // has loaded.
            Loaded += MainWindow_Loaded;
            Closed += MainWindow_Closed;
            Closing += MainWindow_Closing;
            // Counts queued downloads: AddUpdateItem increments it and UpdateFinished decrements
            // it.
            mDownCount = 0;
            mLock = new object();
            InitializeComponent();

            Window vWindow = this;
            // The tray icon gets this window by reference; it stays hidden unless the selected
            // entry sets IsShowForm.
            mNotifyIcon = new NotifyIcon(My.Resources.Resources.项目2, ref vWindow);
            mNotifyIcon.Hide();
            Cursor = Cursors.Arrow;
        }


        /// <summary>
        /// Per-download state passed from AddUpdateItem to the worker thread and back into SetUI:
        /// ProgressName is the registered name of the bar for this download, ItemId the manifest
        /// entry index, CurrentMax the bytes read so far and DownFileSize the response
        /// ContentLength, which is -1 when the server sends none.
        /// </summary>
        public class FileInfo
        {
            public string ProgressName;
            public int ItemId;
            public string DownUrl;
            public string SavePath;
            public long DownFileSize;
            public long CurrentMax;
            public string ProgressStr;

            public FileInfo()
            {
                ProgressName = "";
                ItemId = 0;
                DownUrl = "";
                SavePath = "";
                DownFileSize = 0;
                CurrentMax = 0;
                ProgressStr = "";
            }
        }

        /// <summary>
        /// Signature used to marshal download state to the UI thread; VSate is 1 at start, 2 per
        /// chunk, 3 when complete and 4 on failure, and SetUI acts only on 2, 3 and 4.
        /// </summary>
        public delegate void UpdateHandle_(int VSate, ref MainWindow.FileInfo VInfo);

        private NotifyIcon mNotifyIcon;
        private int mDownCount;
        /// <summary>
        /// Guards the decrement of mDownCount in UpdateFinished, which can run on thread-pool
        /// threads.
        /// </summary>
        private object mLock;



        #region Init UpdateHandle_ 更新程序


        private void MainWindow_Loaded(object sender, RoutedEventArgs e)
        {
            // The window stays hidden while the manifest is fetched and checked.
            this.Hide();
            try
            {
                //初始化
                InitSevenZipLibrary();

                string vMsg;

                /////////////////////////读取配置文件
                if ((Module1.MUpdateConfig.VConfigMode == CommandHandle_.Config.EnConfigMode.None))
                {
                    // Settings come from the config file only while VConfigMode is still None; the
                    // version text is lowered and stripped of "v", so "V2.5" becomes "2.5" and
                    // then 2.5f.
                    Module1.MUpdateConfig.VConfigMode = CommandHandle_.Config.EnConfigMode.XmlFile;
                    Module1.MUpdateConfig.BassUri = Module1.MConfig.Read("UpdateConfigCfgBassUri", Module1.MUpdateConfig.BassUri);
                    Module1.MUpdateConfig.Version = Conversions.ToSingle(Module1.MConfig.Read("Version", Module1.MUpdateConfig.Version.ToString()).ToLower().Replace("v", ""));
                    Module1.MUpdateConfig.UpdateToke = Module1.MConfig.Read("UpdateToke", "");
                    Module1.MUpdateConfig.UpdateConfigFileName = Module1.MConfig.Read("UpdateConfigFile", Module1.MUpdateConfig.UpdateConfigFileName);

                }

                ////////////////////////检查参数
                if (string.IsNullOrWhiteSpace(Module1.MUpdateConfig.Version.ToString()) || string.IsNullOrWhiteSpace(Module1.MUpdateConfig.UpdateToke))
                {
                    // A missing UpdateToke ends the run before any network access, because the
                    // token is part of the manifest URL.
                    vMsg = "没有获取到启动更新程序的参数";
                    Module1.MLog.WriteLog("Update", ref vMsg);
                    Close();
                    return;
                }

                if (IsNetworkUnavailable())
                {
                    Close();
                    return;
                }

                /////////////////////////读取url
                string vConfigText = DownloadConfigText(Module1.MUpdateConfig.BassUri + Module1.MUpdateConfig.UpdateToke + "/" + Module1.MUpdateConfig.UpdateConfigFileName);

                // DownloadConfigText returns null on any exception, so a failed download and an
                // empty body both end the run here.
                if (string.IsNullOrWhiteSpace(vConfigText))
                {
                    vMsg = "下载配置文件是空[string.IsNullOrWhiteSpace(a)==true]";
                    Module1.MLog.WriteLog("Update", ref vMsg);
                    Close();
                    return;
                }


                // The XML is read as an AppConfigSet.Update; a null result is handled just below.
                Module1.MAppSet = (AppConfigSet.Update)UpdateFile.Qt.Serialization.Serialization.XmlDeSerialization(vConfigText, typeof(AppConfigSet.Update));

                if (Module1.MAppSet == null)
                {
                    vMsg = "下载，或反序列化出错的对象是Nothing：" + vConfigText + "\n";
                    Module1.MLog.WriteLog("Update", ref vMsg);
                    Close();
                    return;
                }
                // When the running updater's version is lower than the manifest's
                // UpdateSetConfigVersion, the updater updates itself instead of the client and
                // then closes.
                if (Module1.MUpdateApplicationVerison < Module1.MAppSet.UpdateSetConfigVersion)
                {
                    global::UpdateFile.UpdateHandle.UpdateSelfHandle();
                    Close();
                    return;
                }

                if (Module1.MAppSet.UpdateItem.Count <= 0)
                {
                    vMsg = "当前无更新列表 [  .UpdateItem.Count<=0 ] ";
                    Module1.MLog.WriteLog("Update", ref vMsg);
                    Close();
                    return;
                }


                // The loop stops at the first entry whose UpdateMiniVersion..UpdateMaxVersion
                // range, inclusive at both ends, contains the client version; for version 2.5 with
                // entries [1,2] and [2,3], i ends at 1. AddUpdateItem later uses this index.
                int i = -1;
                foreach (var o in Module1.MAppSet.UpdateItem)
                {
                    i += 1;
                    if (Module1.MUpdateConfig.Version >= o.UpdateMiniVersion && Module1.MUpdateConfig.Version <= o.UpdateMaxVersion)
                    {
                        Module1.MAppSetFrist = o;
                        break;
                    }
                }

                // No matching range means the client version is not covered, so nothing is
                // updated.
                if (Module1.MAppSetFrist == null)
                {
                    Close();
                    return;
                }


                StackPanel1.Children.Clear();

                AppConfigSet.Update.UpdateInfo vInfo = Module1.MAppSetFrist;

                #region 提示用户是否更新
                // Choosing No in either prompt closes the window before any process is killed or
                // any file is touched.
                if ((vInfo.IsEnabledYesNoMsgbox))
                {
                    if ((vInfo.IsShowUpdateDescription))
                    {
                        if (Interaction.MsgBox((vInfo.IsEnabledYesNoMsgbox_CustomTitle ? vInfo.IsEnabledYesNoMsgbox_CustomTitleContent : "发现新版本")
                                         + "\n" + vInfo.UpdateDescription + "\n",
                                         MsgBoxStyle.YesNo, "") == MsgBoxResult.No)
                        {
                            Close();
                            return;
                        }
                    }
                    else
                    {
                        if (Interaction.MsgBox((vInfo.IsEnabledYesNoMsgbox_CustomTitle ? vInfo.IsEnabledYesNoMsgbox_CustomTitleContent : "发现新版本") + "\n",
                                     MsgBoxStyle.YesNo, "") == MsgBoxResult.No)
                        {
                            Close();
                            return;
                        }
                    }

                }
                #endregion

                #region start update 开始更新
                // Info dialogs and the optional URL or app launch are wrapped in their own try, so
                // a failure there is logged and the update goes on.
                try
                {
                    if ((Module1.MAppSetFrist.IsShowInfo))
                    {
                        if ((Module1.MAppSetFrist.IsShowInfoYesNo))
                        {
                            if (Interaction.MsgBox(Module1.MAppSetFrist.IsShowInfoContent, MsgBoxStyle.YesNo, "") == MsgBoxResult.Yes)
                                RunFile(Module1.MAppSetFrist.IsShowInfoUrlOrRun, "");
                        }
                        else
                        {
                            Interaction.MsgBox(Module1.MAppSetFrist.IsShowInfoContent, MsgBoxStyle.OkOnly, "");
                        }
                    }


                    if (Module1.MAppSetFrist.IsEnabldeUrlOrRunApp)
                    {
                        RunFile(Module1.MAppSetFrist.IsEnabldeUrlOrRunAppAddress, "");
                    }

                }
                catch (Exception ex)
                {
                    Module1.MLog.WriteLog("Update |UpdateShowInfo", ref ex);
                }


                //关闭客户端程序
                if ((vInfo.IsKillClientRunPro))
                {
                    // Client processes are killed before the backup and download start.
                    KillClientProcess();
                }

                if ((Module1.MAppSetFrist.IsShowForm))
                {
                    mNotifyIcon.Show();
                    this.Show();
                    // DoEvents lets pending window messages run so the newly shown window can
                    // paint before the backup below, which blocks the UI thread.
                    Application.DoEvents();
                }

                // The backup runs synchronously here, before the download is queued.
                if ((vInfo.IsClientBak))
                    BackupClientFiles();
                #endregion


                // Queues the download on the thread pool and returns at once.
                AddUpdateItem(i);


                // When AddUpdateItem queued nothing, for example because UpdateFile is blank, the
                // finish path runs directly with null arguments, so the success actions and the
                // close still happen.
                if (mDownCount <= 0)//没有更新项目
                    Extractor_ExtractionFinished(null, null);

            }

            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update |UpdateShowInfo", ref ex);
                Close();
            }
        }

        /// <summary>
        /// Writes the embedded 7z library only when it is not already in the user's local
        /// application data folder; a write failure is only logged.
        /// </summary>
        private void InitSevenZipLibrary()
        {
            string vLocalPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);

            if (File.Exists(vLocalPath + @"\UpdateFile\7z.dll"))
                return;

            try
            {
                if (!Directory.Exists(vLocalPath + @"\UpdateFile"))
                    Directory.CreateDirectory(vLocalPath + @"\UpdateFile");

                // The final false passed to WriteAllBytes overwrites any existing file instead of
                // appending.
                My.MyWpfExtension.Computer.FileSystem.WriteAllBytes(vLocalPath + @"\UpdateFile\7z.dll", My.Resources.Resources._7z_dll, false);
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update |InitSevenZipLibrary", ref ex);
            }
        }

        /// <summary>
        /// 检查网络：没有可用的网络时不下载配置文件，返回 true 后窗口直接关闭
        /// </summary>
        private bool IsNetworkUnavailable()
        {
            if (My.MyWpfExtension.Computer.Network.IsAvailable)
                return false;

            string vMsg = "没有可用的网络连接";
            Module1.MLog.WriteLog("Update", ref vMsg);
            return true;
        }

        /// <summary>
        /// 下载配置文件的文本，失败时返回 null
        /// </summary>
        private string DownloadConfigText(string VUrl)
        {
            try
            {
                using (WebClient vClient = new WebClient())
                {
                    // Sets UTF-8 as the encoding WebClient uses to turn the response body into a
                    // string.
                    vClient.Encoding = System.Text.Encoding.UTF8;
                    return vClient.DownloadString(VUrl);
                }
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update |下载配置文件", ref ex);
                return null;
            }
        }

        #endregion

        #region AddUpdate 添加更新


        /// <summary>
        /// Creates the progress bar and FileInfo for the entry at VIndex and hands the download to
        /// the thread pool; any exception is logged, and then nothing is queued.
        /// </summary>
        private void AddUpdateItem(int VIndex)
        {
            ProgressBar Progress = null;
            FileInfo vInfo = null;


            try
            {

                AppConfigSet.Update.UpdateInfo vCurrent = Module1.MAppSet.UpdateItem[VIndex];

                // An entry without an update file adds no bar and leaves mDownCount unchanged, so
                // the caller then finishes at once.
                if (string.IsNullOrWhiteSpace(vCurrent.UpdateFile))
                    return;

                Progress = new ProgressBar();

                // The name is "Progressbar", then a 12-hour hhmmss time, then a number from 111 to
                // 998 (the upper bound of Next is exclusive), e.g. "Progressbar031502457"; the
                // same name is also the temporary download file name.
                Progress.Name = "Progressbar" + DateAndTime.Now.ToString("hhmmss") + new Random(DateAndTime.Now.Millisecond + VIndex).Next(111, 999).ToString();
                Progress.Minimum = 0;
                Progress.Maximum = 100;
                Progress.Height = 25;
                Progress.Margin = new Thickness(2, 0, 2, 10);
                Progress.IsEnabled = true;

                StackPanel1.Children.Add(Progress);
                // RegisterName makes the bar reachable through StackPanel1.FindName from SetUI and
                // the extractor callbacks; each later removal is paired with UnregisterName.
                StackPanel1.RegisterName(Progress.Name, Progress);
                Application.DoEvents();

                vInfo = new FileInfo();

                vInfo.ProgressName = Progress.Name;
                vInfo.DownUrl = global::UpdateFile.UpdateHandle.GetDownFileAddress(vCurrent.UpdateFile);
                // Compressed updates are saved under a temporary folder in the start path, named
                // after the bar.
                vInfo.SavePath = Application.StartupPath + @"\Start_UpdateProgram_Server_DownApp\" + Progress.Name;
                vInfo.ItemId = VIndex;

                // Uncompressed updates are written straight over the file of the same name in the
                // start folder; a URL ending in "/client.exe" saves to StartupPath\client.exe.
                if (!(Module1.MAppSetFrist.UpdateFileIsCompression))
                    vInfo.SavePath = Application.StartupPath + @"\" + Path.GetFileName(vInfo.DownUrl);

                // The count goes up before the work is queued, so UpdateFinished cannot see zero
                // while this download is still pending.
                mDownCount += 1;
                ThreadPool.QueueUserWorkItem(o => UpdateHandle((FileInfo)o), vInfo);
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update |AddUpdateItem", ref ex);
            }


        }



        #endregion

        #region UpdateHandle 更新

        /// <summary>
        /// Runs on a thread-pool thread: it streams the response to SavePath through a 102401-byte
        /// buffer and reports each step with Dispatcher.Invoke, which waits until the UI thread has
        /// applied the update.
        /// </summary>
        public void UpdateHandle(FileInfo VData)//下载数据文件
        {

            FileStream Writer = null;

            WebRequest req = null;
            WebResponse res = null;
            Stream st = null;

            long fileSize;
            byte[] nbytes;
            int hasRead;
            long totalRead = 0L;

            UpdateHandle_ vSetUI = new UpdateHandle_(SetUI);

            try
            {
                // State 1 marks the start; SetUI does nothing with it, but Invoke still waits for
                // the UI thread.
                Dispatcher.Invoke(vSetUI, new object[] { 1, VData });

                if (!Directory.Exists(Path.GetDirectoryName(VData.SavePath)))
                    Directory.CreateDirectory(Path.GetDirectoryName(VData.SavePath));

                // FileMode.Create truncates an existing file, so an earlier file with the same
                // name is overwritten.
                Writer = File.Open(VData.SavePath, FileMode.Create);

                req = WebRequest.Create(VData.DownUrl);

                res = req.GetResponse();

                st = res.GetResponseStream();

                fileSize = res.ContentLength;

                VData.DownFileSize = fileSize;

                nbytes = new byte[102401];

                totalRead = 0L;
                hasRead = 0;

                // 没有内容长度 (-1) 时读到流结束为止；连接中断则按下载失败处理
                while (totalRead < fileSize || fileSize < 0)
                {
                    hasRead = st.Read(nbytes, 0, nbytes.Length);
                    // A zero-length read means the stream has ended; with a known length that
                    // counts as a failure, so reading 40000 of 50000 bytes throws here and leads
                    // to state 4.
                    if (hasRead <= 0)
                    {
                        if (fileSize < 0) break;
                        throw new IOException("下载中断：" + totalRead + "/" + fileSize);
                    }

                    Writer.Write(nbytes, 0, hasRead);
                    totalRead += hasRead;
                    // The percentage is totalRead / fileSize * 100, rounded; 51200 of 204800 bytes
                    // gives "已经下载：25%".
                    VData.ProgressStr = "已经下载：" + Math.Round(totalRead / (double)fileSize * 100).ToString() + "%";
                    VData.CurrentMax = totalRead;
                    // Every chunk triggers a synchronous UI update, so each read waits for the UI
                    // thread.
                    Dispatcher.Invoke(vSetUI, new object[] { 2, VData });
                }

                // The streams are closed before state 3, so the file is complete and released when
                // extraction or UpdateFinished uses it.
                st.Close();
                Writer.Close();
                res.Close();
                req.Abort();

                Dispatcher.Invoke(vSetUI, new object[] { 3, VData });
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update |下载文件", ref ex);
                st?.Close();
                Writer?.Close();
                res?.Close();
                // State 4 closes the window, so one failed download ends the whole run without the
                // finish actions.
                Dispatcher.Invoke(vSetUI, new object[] { 4, VData });
            }

        }

        /// <summary>
        /// Runs on the UI thread through Dispatcher.Invoke; it finds the bar by its registered name
        /// and acts on the state code.
        /// </summary>
        private void SetUI(int VSate, ref FileInfo VInfo)
        {
            try
            {
                ProgressBar vProgress = (ProgressBar)StackPanel1.FindName(VInfo.ProgressName);

                if (VSate == 2)
                {
                    // Maximum is set to the byte count so Value can hold raw bytes; the percentage
                    // text is kept in Tag.
                    vProgress.Maximum = VInfo.DownFileSize;
                    vProgress.Value = VInfo.CurrentMax;
                    vProgress.Tag = VInfo.ProgressStr;
                }
                else if (VSate == 3)
                {
                    vProgress.Minimum = 0;
                    vProgress.Maximum = 100;
                    vProgress.Tag = "下载完成";

                    // For compressed updates, extraction is queued on another thread, and the bar
                    // stays until extraction reports 100 percent.
                    if ((Module1.MAppSetFrist.UpdateFileIsCompression))
                    {
                        ThreadPool.QueueUserWorkItem(o => ZipFileHandle((FileInfo)o), VInfo);
                    }
                    else
                    {
                        // For plain files, the bar is removed and unregistered here, and
                        // UpdateFinished runs on the UI thread.
                        StackPanel1.Children.Remove((UIElement)StackPanel1.FindName(VInfo.ProgressName));
                        StackPanel1.UnregisterName(VInfo.ProgressName);
                        UpdateFinished(VInfo.SavePath);
                    }
                }
                else if (VSate == 4)
                {
                    string vMsg = "下载文件失败";
                    Module1.MLog.WriteLog("Update |SetUI", ref vMsg);
                    // Closing here ends the updater even while other downloads are still running.
                    Close();
                }
            }
            catch (Exception ex)
            {
                // Any UI error, such as FindName returning null and the cast bar being null, also
                // closes the window.
                Module1.MLog.WriteLog("Update |SetUI", ref ex);
                Close();
            }

        }



        #endregion

        #region ZipFileHandle  解包


        /// <summary>
        /// Extracts the downloaded archive into the start folder on a worker thread; ItemId and
        /// ProgressName go to the extractor constructor, and the Extracting handler finds its bar
        /// through e.vtoke.
        /// </summary>
        private void ZipFileHandle(FileInfo VInfo)
        {
            SevenZipExtractor vExtractor = null;

            try
            {
                // Points SevenZipSharp at the DLL written by InitSevenZipLibrary; this must happen
                // before the extractor is created.
                SevenZipBase.SetLibraryPath(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + @"\UpdateFile\7z.dll");

                vExtractor = new SevenZipExtractor(VInfo.SavePath, "", "", VInfo.ItemId, VInfo.ProgressName);
                // Events are raised asynchronously, so the handlers below reach the UI through
                // Dispatcher.BeginInvoke.
                vExtractor.EventSynchronization = EventSynchronizationStrategy.AlwaysAsynchronous;
                vExtractor.Extracting += Extractor_Extracting;
                vExtractor.ExtractionFinished += Extractor_ExtractionFinished;
                // Files from the archive are written over the files in the start folder.
                vExtractor.ExtractArchive(Application.StartupPath);
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update |ZipData", ref ex);
                // A failed extraction closes the window without the finish actions.
                Dispatcher.BeginInvoke(new Action(Close));
            }
        }


        /// <summary>
        /// Shows the extraction percentage in the bar's Tag; at 100 percent a second queued call,
        /// which runs after the Tag update on the dispatcher, removes and unregisters the bar.
        /// </summary>
        private void Extractor_Extracting(object sender, ProgressEventArgs e)
        {
            try
            {
                Dispatcher.BeginInvoke(new Action(() =>
                {
                    ProgressBar vProgress = (ProgressBar)StackPanel1.FindName(e.vtoke);
                    vProgress.Tag = "正在解压：" + e.PercentDone.ToString() + "%";
                    Application.DoEvents();
                }));

                Console.WriteLine(e.PercentDone.ToString());

                // Only the 100 percent event removes the bar; earlier events only update the text.
                if (e.PercentDone != 100)
                {
                    return;
                }

                Dispatcher.BeginInvoke(new Action(() =>
                {
                    try
                    {
                        StackPanel1.Children.Remove((UIElement)StackPanel1.FindName(e.vtoke));
                        StackPanel1.UnregisterName(e.vtoke);
                    }
                    catch (Exception ex)
                    {
                        Module1.MLog.WriteLog("Update|ZipProgress", ref ex);
                    }
                }));
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update|ZipData", ref ex);
                Dispatcher.BeginInvoke(new Action(Close));
            }
        }




        /// <summary>
        /// Called by the extractor when it is done, and directly from MainWindow_Loaded with null
        /// arguments when nothing was queued; e?.FileName then gives a null path. The finish work
        /// is queued on the thread pool.
        /// </summary>
        private void Extractor_ExtractionFinished(object sender, EndProgressEventArgs e)
        {
            ThreadPool.QueueUserWorkItem(o => UpdateFinished(Conversions.ToString(o)), e?.FileName);
        }


        /// <summary>
        /// Ends one download: it optionally deletes the archive and decrements mDownCount. When the
        /// count reaches zero, it hides the window, shows the success message, runs the configured
        /// file and closes. It runs on the UI thread for plain files and on a pool thread for
        /// archives.
        /// </summary>
        private void UpdateFinished(string VFilePath)
        {
            try
            {
                if (Module1.MAppSetFrist.UpdateFileIsCompression)
                {
                    Thread.Sleep(100);

                    // In the no-download case the path is null, and File.Delete then throws
                    // ArgumentNullException, which the catch only logs.
                    if (Module1.MAppSetFrist.IsDeleteUpdateFile)
                        File.Delete(VFilePath);//删除下载文件
                }
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update|下载结束动作 " + VFilePath, ref ex);
            }

            lock (mLock)
                mDownCount -= 1;

            // Only the call that brings the count to zero or below runs the final actions; earlier
            // calls return here.
            if (!(mDownCount <= 0))
                return;

            // Hide and Close go through BeginInvoke because this method may be running on a pool
            // thread.
            Dispatcher.BeginInvoke(new Action(Hide));

            if (Module1.MAppSetFrist.IsSucceedShowDialog)//显示成功提示
            {
                Interaction.MsgBox(Module1.MAppSetFrist.IsSucceedShowDialog_Custom ? Module1.MAppSetFrist.IsSucceedShowDialog_Content : "文件解压完毕",
                                   MsgBoxStyle.OkOnly, "");
            }

            if (Module1.MAppSetFrist.IsRunFile)
            {
                try
                {
                    // Arguments are passed only when IsRunFile_IsEnalbedAge is set; otherwise an
                    // empty string is used.
                    RunFile(Module1.MAppSetFrist.RunFileName, Module1.MAppSetFrist.IsRunFile_IsEnalbedAge ? Module1.MAppSetFrist.IsRunFile_IsEnalbedAgeContent : "");
                }
                catch (Exception ex)
                {
                    Module1.MLog.WriteLog("Update|IsRunFile", ref ex);
                }
            }

            Dispatcher.BeginInvoke(new Action(Close));
        }




        /// <summary>
        /// Starts a URL, a path relative to the start folder, a path with special-folder tokens, or
        /// any other path as given; errors are logged, not thrown.
        /// </summary>
        private void RunFile(string VFile, string VArguments = "")
        {
            try
            {

                if (string.IsNullOrWhiteSpace(VFile)) return;

                // The length check keeps both Substring calls in range; "http:" and "https:"
                // prefixes are matched case-insensitively, and the address is handed to
                // Process.Start unchanged.
                if (VFile.Length > 8 && (string.CompareOrdinal(VFile.Substring(0, 5).ToLower(), "http:") == 0 || string.CompareOrdinal(VFile.Substring(0, 6).ToLower(), "https:") == 0))
                {
                    Process.Start(VFile, VArguments);//绝对路径网络
                    return;
                }

                switch (VFile.Substring(0, 1))
                {
                    // A leading backslash means the path is relative to the start folder;
                    // "\tools\a.exe" becomes StartupPath + "\tools\a.exe".
                    case @"\":
                        Process.Start(Application.StartupPath + VFile, VArguments);
                        break;

                    // A leading apostrophe marks a path with $n$ tokens, where n is a numeric
                    // Environment.SpecialFolder value replaced by that folder's path;
                    // "'$26$\x.exe" becomes the ApplicationData folder followed by "\x.exe".
                    case "'":
                        VFile = VFile.Substring(1, VFile.Length - 1);

                        MatchCollection vForArr = Regex.Matches(VFile, @"\$\d+\$");

                        foreach (Match m in vForArr)
                        {
                            int vFolder = Conversions.ToInteger(Regex.Match(m.Value, @"\d+").Value);
                            VFile = VFile.Replace(m.Value, Environment.GetFolderPath((Environment.SpecialFolder)vFolder));
                        }

                        Process.Start(VFile, VArguments);
                        break;

                    default:
                        Process.Start(VFile, VArguments);
                        break;
                }

            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update|RunFile", ref ex);
            }
        }

        #endregion

        #region TitleBar Move 标题栏拖动
        private void TitleBar_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                DragMove();
            }
            catch (Exception)
            {
            }
        }
        #endregion


        #endregion



        #region 更新需要功能

        /// <summary>
        /// Kills each process whose name and main module path match an .exe in the start folder, or
        /// in all its subfolders when that option is set, skipping the updater's own process;
        /// exceptions are logged.
        /// </summary>
        private void KillClientProcess()
        {
            try
            {
                string vSelfName = Path.GetFileNameWithoutExtension(Application.ExecutablePath);
                string[] vFiles = null;

                if ((Module1.MAppSetFrist.IsKillClientRunPro_AllSubDir))
                    vFiles = Directory.GetFiles(Application.StartupPath, "*.exe", SearchOption.AllDirectories);
                else
                    vFiles = Directory.GetFiles(Application.StartupPath, "*.exe", SearchOption.TopDirectoryOnly);

                Process[] vProcesses = Process.GetProcesses();

                for (int i = 0; i < vProcesses.Length; i++)
                {
                    Process vProcess = vProcesses[i];

                    // The updater's own process is recognised only when both its name and its main
                    // module path match the running executable.
                    bool vIsSelf = string.Equals(vProcess.ProcessName.ToLower(), vSelfName.ToLower()) &&
                                   string.Equals(Application.ExecutablePath.ToLower(), vProcess.Modules[0].FileName.ToLower());
                    if (vIsSelf)
                        continue;

                    foreach (string vFile in vFiles)
                    {
                        // Matching needs both the name and the full path, so a program with the
                        // same name outside the start folder is left running.
                        if (string.Equals(Path.GetFileNameWithoutExtension(vFile).ToLower(), vProcess.ProcessName.ToLower()) &&
                            string.Equals(vProcess.Modules[0].FileName.ToLower(), vFile.ToLower()))
                        {
                            vProcess.Kill();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update|马去强制关闭客户端程序检查", ref ex);
            }
        }

        #endregion

        #region 公共函数

        #region XY

        private void MainWindow_Closed(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Calls WindowClose on the tray icon; any exception is swallowed so closing goes on.
        /// </summary>
        private void MainWindow_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                if (mNotifyIcon != null)
                    mNotifyIcon.WindowClose();
            }
            catch (Exception)
            {
            }
        }
        #endregion


        #region 备份客户端文件

        /// <summary>
        /// Copies client files into a time-stamped folder under the start path and shows progress
        /// in a temporary bar; it runs on the UI thread and pumps messages with DoEvents.
        /// </summary>
        private void BackupClientFiles()
        {
            try
            {
                // The folder name is "UpdateConfig" followed by a 14-digit yyyyMMddHHmmss stamp,
                // so each run gets its own folder, down to the second.
                string vBackupDir = Application.StartupPath + @"\UpdateConfig" + DateAndTime.Now.ToString("yyyyMMddHHmmss");


                if (!Directory.Exists(vBackupDir))
                    Directory.CreateDirectory(vBackupDir);

                ProgressBar vProgressBar = new ProgressBar();
                vProgressBar.Name = "Progressbar" + DateAndTime.Now.ToString("hhmmss") + new Random(DateAndTime.Now.Millisecond).Next(111, 999).ToString();

                vProgressBar.Minimum = 0;
                vProgressBar.Maximum = 100;
                vProgressBar.Height = 25;
                vProgressBar.Margin = new Thickness(2, 0, 2, 10);
                vProgressBar.IsEnabled = true;
                vProgressBar.Tag = "正在复制文件自我更新..................";
                StackPanel1.Children.Add(vProgressBar);
                StackPanel1.RegisterName(vProgressBar.Name, vProgressBar);
                Application.DoEvents();

                List<string> vfileList = null;

                //查找列表文件中存在的目录
                if (!Module1.MAppSetFrist.IsClientBak_BakOnlyBakCutsomDirFile)
                {
                    if (Module1.MAppSetFrist.IsClientBak_AllowSubDirFileBak)
                        vfileList = Directory.GetFiles(Application.StartupPath, "*.*", SearchOption.AllDirectories).ToList();
                    else
                        vfileList = Directory.GetFiles(Application.StartupPath, "*.*", SearchOption.TopDirectoryOnly).ToList();
                }
                else
                {
                    vfileList = new List<string>();

                    // The custom list is split on "\", "/" and newlines, so each segment is
                    // checked on its own under the start path; "bin\x.dll" is checked as "bin" and
                    // "x.dll".
                    foreach (var vEntry in Module1.MAppSetFrist.IsClientBak_BakOnlyBakCutsomDirFileContext.Split(new string[] { @"\", "/", "\n" }, StringSplitOptions.RemoveEmptyEntries))
                    {
                        try
                        {
                            if (Directory.Exists(Application.StartupPath + @"\" + vEntry))
                            {
                                foreach (var vFile in Directory.GetFiles(Application.StartupPath + @"\" + vEntry, "*.*", SearchOption.AllDirectories))
                                    vfileList.Add(vFile);

                                Application.DoEvents();
                            }
                            else if (File.Exists(Application.StartupPath + @"\" + vEntry))
                            {
                                vfileList.Add(Application.StartupPath + @"\" + vEntry);
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                }

                string[] vBakFilter = Module1.MAppSetFrist.IsClientBak_BakFilterDirOrFile.Split(new string[] { @"\", "/", "\n" }, StringSplitOptions.RemoveEmptyEntries);
                string vRoot = Application.StartupPath;
                // Four fixed folders under the start path are skipped unless
                // IsClientBak_BakCloseDefaultFilter is set.
                string[] BakFilterDefault = { vRoot + @"\Decorate", vRoot + @"\fpimg", vRoot + @"\Data", vRoot + @"\FontRes" };

                int i = 0;
                // After RemoveAt, the same index holds the next file, so i advances only when
                // nothing was removed.
                while (i <= vfileList.Count - 1)
                {
                    bool vRemoved = false;

                    if (!Module1.MAppSetFrist.IsClientBak_BakCloseDefaultFilter)
                    {
                        foreach (var strDefault in BakFilterDefault)
                        {
                            // The test is a case-insensitive substring match on the full path, so
                            // "…\Data" also excludes "…\DataOld\x.txt".
                            if (vfileList[i].ToLower().IndexOf(strDefault.ToLower()) > -1)
                            {
                                vfileList.RemoveAt(i);//忽略不备份的文件夹
                                vRemoved = true;
                                break;
                            }
                        }
                    }

                    if (!vRemoved && Module1.MAppSetFrist.IsClientBak_BakFilterEnbaled)
                    {
                        foreach (var vFilter in vBakFilter)
                        {
                            // User filters are trimmed, prefixed with the start path and matched
                            // the same way.
                            if (vfileList[i].ToLower().IndexOf((vRoot + @"\" + vFilter.Trim()).ToLower()) > -1)
                            {
                                vfileList.RemoveAt(i);
                                vRemoved = true;
                                break;
                            }
                        }
                    }

                    if (vRemoved)
                        continue;

                    i += 1;
                    Application.DoEvents();
                }

                //更新文件的复制
                vProgressBar.Minimum = 0;
                // Maximum is the file count and Value is j, so the bar reaches Count-1 at the last
                // file.
                vProgressBar.Maximum = vfileList.Count;
                for (int j = 0; j <= vfileList.Count - 1; j++)
                {
                    if (string.IsNullOrWhiteSpace(vfileList[j]) || !File.Exists(vfileList[j]))
                        continue;

                    vProgressBar.Tag = "正在备份文件：" + j.ToString() + "/" + vfileList.Count.ToString();

                    try
                    {
                        var vfileName = vfileList[j];
                        // Swapping the start path for the backup folder keeps the folder layout;
                        // StartupPath\bin\a.dll is copied to the backup folder as bin\a.dll.
                        vfileName = vfileName.Replace(Application.StartupPath, vBackupDir);

                        if (!Directory.Exists(Path.GetDirectoryName(vfileName)))
                            Directory.CreateDirectory(Path.GetDirectoryName(vfileName));

                        // File.Copy does not overwrite, and per-file errors are swallowed, so one
                        // locked file does not stop the backup.
                        File.Copy(vfileList[j], vfileName);
                    }
                    catch (Exception)
                    {
                    }

                    vProgressBar.Value = j;

                    Application.DoEvents();
                }

                // The temporary bar is removed and its name unregistered, so the name can be used
                // again.
                StackPanel1.Children.Remove(vProgressBar);
                StackPanel1.UnregisterName(vProgressBar.Name);
            }
            catch (Exception ex)
            {
                Module1.MLog.WriteLog("Update|控件加载", ref ex);
            }
        }
        #endregion

        #endregion
    }

}
