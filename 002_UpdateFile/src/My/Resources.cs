using System.Drawing;

namespace UpdateFile.My.Resources
{
    /// <summary>
    /// The updater's resources: the tray icon and the 7-Zip library bytes that MainWindow writes
    /// beside the user's data on first start.
    /// </summary>
    internal static class Resources
    {
        /// <summary>
        /// Tray icon: a blank 16x16 placeholder (项目2.ico, embedded beside this file).
        /// </summary>
        internal static Icon 项目2
        {
            get
            {
                return new Icon(typeof(Resources).Assembly.GetManifestResourceStream("UpdateFile.My.Resources.项目2.ico"));
            }
        }

        /// <summary>
        /// No 7z.dll is shipped with this build: the SevenZip extractor here runs the system's 7z,
        /// so the file MainWindow writes from these bytes is empty.
        /// </summary>
        internal static byte[] _7z_dll
        {
            get
            {
                return new byte[0];
            }
        }
    }
}
