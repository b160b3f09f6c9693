using System;
using System.Windows;
using Forms = System.Windows.Forms;
using System.Drawing;

namespace UpdateFile
{
    /// <summary>
    /// Wraps a Windows Forms tray icon around a WPF window. The Forms alias keeps this class apart
    /// from the Forms class of the same name.
    /// </summary>
    public class NotifyIcon
    {
        private Forms.NotifyIcon notifyIcon = null;
        private System.Windows.Window windows;

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public NotifyIcon(Icon Vico, ref Window VWindows)
        {
            notifyIcon = new Forms.NotifyIcon();

            // NotifyIcon

            windows = VWindows;

            // マウスクリック時にメニューを表示させたい場合はここに記述

            notifyIcon.MouseDoubleClick += new Forms.MouseEventHandler(this.MentDould);

            // コンテキストメニュー

            Forms.ContextMenuStrip contextMenu = new Forms.ContextMenuStrip();
            notifyIcon.ContextMenuStrip = contextMenu;

            // This single entry calls MentDould just as a double-click does, so both toggle the
            // window the same way.
            Forms.ToolStripMenuItem closeMenuItem = new Forms.ToolStripMenuItem();
            closeMenuItem.Text = StgRes.LoadString(2514);
            closeMenuItem.ToolTipText = StgRes.LoadString(2522);

            // クリックされた時
            closeMenuItem.Click += new EventHandler(this.MentDould);

            // コンテキストメニューに項目を追加
            contextMenu.Items.Add(closeMenuItem);

            // タスクトレイに表示させるアイコン
            notifyIcon.Icon = Vico;

            // Starts out of the tray; nothing appears until Show is called.
            notifyIcon.Visible = false;

            notifyIcon.Text = null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void Hide()
        {
            notifyIcon.Visible = false;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void Show()
        {
            notifyIcon.Visible = true;
            windows.Activate();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void WindowClose()
        {
            // Removes the icon for good; this instance has no way to build a new one.
            notifyIcon.Dispose();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void MentDould(object sender, EventArgs e)
        {
            bool viewflg = false;

            // Collapsed counts as not visible too, so a collapsed window is brought back rather
            // than hidden.
            if (windows.Visibility != System.Windows.Visibility.Visible)
            {
                viewflg = true;
            }
 
            if (viewflg == true)
            {
                windows.Visibility = System.Windows.Visibility.Visible;
                windows.Activate();
                return;
            }

            windows.Visibility = System.Windows.Visibility.Hidden;
          
            return;
        }
    }
}
