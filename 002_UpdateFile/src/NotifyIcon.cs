/*
 * Connects a Windows Forms tray icon to a WPF window so that double-clicking the icon or choosing
 * its single menu entry shows a hidden window or hides a visible one. Show also activates the
 * window, and WindowClose disposes the icon.
 */
using System;
using System.Windows;
using Forms = System.Windows.Forms;
using System.Drawing;

namespace UpdateFile
{
    public class NotifyIcon
    {
        private Forms.NotifyIcon notifyIcon = null;
        private System.Windows.Window windows;

        /// <summary>
        /// The ref parameter is only read once, so reassigning the caller's variable later does not
        /// change which window is toggled.
        /// </summary>
        public NotifyIcon(Icon Vico, ref Window VWindows)
        {
            notifyIcon = new Forms.NotifyIcon();

            // NotifyIcon

            windows = VWindows;

            // マウスクリック時にメニューを表示させたい場合はここに記述

            notifyIcon.MouseDoubleClick += new Forms.MouseEventHandler(this.ToggleWindow);

            // コンテキストメニュー

            Forms.ContextMenuStrip contextMenu = new Forms.ContextMenuStrip();
            notifyIcon.ContextMenuStrip = contextMenu;

            // This single entry calls ToggleWindow just as a double-click does, so both toggle the
            // window the same way.
            Forms.ToolStripMenuItem toggleMenuItem = new Forms.ToolStripMenuItem();
            toggleMenuItem.Text = StgRes.LoadString(2514);
            toggleMenuItem.ToolTipText = StgRes.LoadString(2522);

            // クリックされた時
            toggleMenuItem.Click += new EventHandler(this.ToggleWindow);

            // コンテキストメニューに項目を追加
            contextMenu.Items.Add(toggleMenuItem);

            // タスクトレイに表示させるアイコン
            notifyIcon.Icon = Vico;

            // The icon starts hidden and appears only once Show is called.
            notifyIcon.Visible = false;

            notifyIcon.Text = null;
        }

        public void Hide()
        {
            notifyIcon.Visible = false;
        }

        public void Show()
        {
            notifyIcon.Visible = true;
            windows.Activate();
        }

        public void WindowClose()
        {
            // Disposing the Forms icon removes it from the tray.
            notifyIcon.Dispose();
        }

        public void ToggleWindow(object sender, EventArgs e)
        {
            // Hidden and Collapsed both count as not shown, so either is made Visible and brought
            // to the front.
            if (windows.Visibility != System.Windows.Visibility.Visible)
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
