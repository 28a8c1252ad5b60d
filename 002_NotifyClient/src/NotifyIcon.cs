/*
 * Puts an icon in the system tray and reports left clicks on it. Every public Add, Modify and
 * Remove call goes through the private Modify. That method fills a NotifyIconData record with the
 * hidden NotifyMessageWindow's handle, the fixed icon id and a callback message number, and passes
 * it to Shell_NotifyIcon. The shell posts the callback message to the hidden window, whose WndProc
 * raises Click for a left button press on this id. Modify and Remove act on the icon that Add
 * placed, matched by the same id.
 */
using System;
using Microsoft.WindowsCE.Forms;
using System.Runtime.InteropServices;
using System.Drawing;

namespace NotifyClient
{
    public class NotifyIcon
    {
        #region Constructor
		/// <summary>
		/// The window is created first because its handle goes into every shell call. It gets the
		/// id that is sent to the shell so that WndProc can match callbacks.
		/// </summary>
		public NotifyIcon()
		{
			_Window = new NotifyMessageWindow(this);
            _Window.SetIconId(_iconId);
        }


        /// <summary>
        /// Finalization also removes the tray icon, through the same NimDelete path as Remove.
        /// </summary>
        ~NotifyIcon()
		{
			Remove();
		}
		#endregion

        #region Add/Remove/Modify NotifyIcon
		public void Add(IntPtr hIcon)
		{
            Modify(_Window.Hwnd, NimAdd, (uint)_iconId, hIcon);
		}

		public void Add(string IconRes)
		{
            // A null module name yields the running program's own module, so the name is looked up
            // among its icon resources.
            IntPtr hIcon = LoadIcon(GetModuleHandle(null), IconRes);
            Modify(_Window.Hwnd, NimAdd, (uint)_iconId, hIcon);
		}

		public void Add(Icon icon)
		{
            Modify(_Window.Hwnd, NimAdd, (uint)_iconId, icon.Handle);
		}

		public void Add()
		{
		    // Does nothing until an icon has been given through the Icon property.
		    if (_icon != null) Modify(_Window.Hwnd, NimAdd, (uint) _iconId, _icon.Handle);
		}

		/// Remove NotifyIcon from Systemtray
		public void Remove()
		{
            Modify(_Window.Hwnd, NimDelete, (uint) _iconId, IntPtr.Zero);
		}

		public void Modify(IntPtr hIcon)
		{
            Modify(_Window.Hwnd, NimModify, (uint)_iconId, hIcon);
		}

		private void Modify(IntPtr hWnd, int messageID, uint uID, IntPtr hIcon)
		{
			NotifyIconData data = new NotifyIconData();
            data.Size = 152;
			data.IconHandle  = hIcon;
			data.WindowHandle   = hWnd;
			data.CallbackMessage = TrayCallbackMessage;
			// Only the callback message and icon fields are flagged as valid, so no tooltip is
			// sent.
			data.Flags = NifMessage | NifIcon;
			data.Id = uID;

			ShellNotifyIcon(messageID, ref data);
		}
		#endregion

        #region Events
		public event EventHandler Click;
		#endregion

        #region Properties
		public Icon Icon
		{
			set { _icon = value; }
		}

		#endregion
		#region Private Members
		private NotifyMessageWindow _Window = null;
	    /// <summary>
	    /// Shared by every shell call and by WndProc's match; one instance always uses id 5000.
	    /// </summary>
	    private int _iconId = 5000;
	    private Icon _icon = null;
	    #endregion

        #region dll imports
        [DllImport("coredll.dll", EntryPoint = "Shell_NotifyIcon")]
        internal static extern int ShellNotifyIcon(int dwMessage, ref NotifyIconData pnid);

        [DllImport("coredll.dll", EntryPoint = "SetForegroundWindow")]
        internal static extern int SetForegroundWindow(IntPtr hWnd);
		
        [DllImport("coredll.dll", EntryPoint = "ShowWindow")]
        internal static extern int ShowWindow(IntPtr hWnd, int nCmdShow);

        [DllImport("coredll.dll", EntryPoint = "GetFocus")]
        internal static extern IntPtr GetFocus();

        [DllImport("coredll.dll", EntryPoint = "LoadIcon")]
        internal static extern IntPtr LoadIcon(IntPtr hInstance, string lpIconName);

        [DllImport("coredll.dll", EntryPoint = "GetModuleHandle")]
        internal static extern IntPtr GetModuleHandle(string lpModuleName);
        #endregion

        #region Window & structures
        internal class NotifyMessageWindow : MessageWindow
		{
			private int _IconID;
			private NotifyIcon _parent;

			public NotifyMessageWindow(NotifyIcon notifyIcon)
			{
				_parent = notifyIcon;
			}

			public void SetIconId(int value)
			{
				_IconID = value;
			}

			protected override void WndProc(ref Message m)
			{
			    // The shell passes the icon id in WParam and the mouse message in LParam. 0x0201
			    // is the left button press, so other clicks and other icons are ignored.
			    if(m.Msg == TrayCallbackMessage && (int)m.LParam == LeftButtonDownMessage &&
			        (int) m.WParam == _IconID)
			    {
			        // Fire event on left mouse button down in notification area
			        if (_parent.Click != null)
			            _parent.Click(_parent, null);
			    }
			}

        }

		/// <summary>
		/// The shell reads this record by field position through the ref parameter, so the order of
		/// the fields matters.
		/// </summary>
		internal struct NotifyIconData
		{
			internal int Size;
			internal IntPtr WindowHandle;
			internal uint Id;
			internal uint Flags;
			internal uint CallbackMessage;
			internal IntPtr IconHandle;
		};
        #endregion

        #region consts
		private const int NifMessage      = 0x00000001;
		private const int NifIcon         = 0x00000002;
		internal const int NimAdd         = 0x00000000;
		internal const int NimModify      = 0x00000001;
		internal const int NimDelete      = 0x00000002;
		internal const int LeftButtonDownMessage = 0x0201;
		/// <summary>
		/// Message number the shell sends back to the hidden window; WndProc compares against this
		/// same value.
		/// </summary>
		internal const int TrayCallbackMessage = 3025;
		#endregion
    }
}
