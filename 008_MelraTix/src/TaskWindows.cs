using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace smx.Shell
{
	public class TaskWindows
	{
		/// <summary>
		/// Collects the handles of top-level windows that pass WindowInfo.IsTaskbarWindow. Windows
		/// is null, not an empty array, when no window qualifies.
		/// </summary>
		private class WindowEnumerator
		{
			private delegate int EnumWindowsProc(System.IntPtr hwnd, int lParam);

			[DllImport("user32", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern int EnumWindows(EnumWindowsProc lpEnumFunc, IntPtr lParam);
									
			public IntPtr[] Windows;
			
			public WindowEnumerator()
			{
			}
												
			// Enumerate through all top level windows
			public void Enumerate()
			{
				// No windows yet
				Windows = null;
				
				// The delegate is held in a local so the GC.KeepAlive call below can keep it
				// reachable. Native code calls back through it until EnumWindows returns.
				EnumWindowsProc wp = WindowEnum;
				
				EnumWindows(wp, System.IntPtr.Zero);
				
				// Without this, the delegate could be collected while EnumWindows is still calling
				// it.
				GC.KeepAlive(wp);
			}
			
			private int WindowEnum(IntPtr hWnd, int lParam)
			{
				// A zero handle stops the enumeration. Every non-zero handle returns 1 so
				// EnumWindows goes on to the next window.
				if (!hWnd.Equals(System.IntPtr.Zero))
				{
					// If window meets criteria to be taskbar window, add it to array
					if (WindowInfo.IsTaskbarWindow(hWnd))
					{
						int uboundWindows;
						
						if (Windows == null)
						{
							uboundWindows = 0;
						}
						else
						{
							uboundWindows = Windows.Length;
						}
						
						// The array grows by exactly one slot per match. With 3 handles already
						// stored, a 4-element array is made, the 3 are copied in, and hWnd goes at
						// index 3.
						Windows = (IntPtr[]) Utils.CopyArray(Windows, new IntPtr[uboundWindows + 1]);
						Windows[uboundWindows] = hWnd; 
					}
		
		   // Continue enumeration if hWnd is not zero
					return 1;
				}
				else
				{
		   // Halt enumeration if hWnd is zero
					return 0;
				}
			}
		}
		/// <summary>
		/// Decides which top-level windows count as taskbar windows, and reads the topmost flag.
		/// </summary>
		private class WindowInfo
		{
			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool IsWindowVisible(IntPtr hWnd);

			[DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
			private static extern IntPtr GetWindow(IntPtr hWnd, int uCmd);
									
			[DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
			private static extern int GetWindowLong(IntPtr hWnd, int nIndex);
			
			private const int GW_OWNER = 4;
									
			private const int GWL_STYLE = -16;
			private const int GWL_EXSTYLE = -20;
									
			private const int WS_EX_TOOLWINDOW = 0x80;
			private const int WS_EX_APPWINDOW = 0x40000;
			private const int WS_EX_TOPMOST = 8;
									
			// Tests whether a window is a Taskbar window
			public static bool IsTaskbarWindow(IntPtr handle)
			{
				// Visible windows without an owner
				// that are not tool windows
				if (IsParentWindow(handle) &&
					IsWindowVisible(handle) &&
					IsVisibleInTaskBar(handle))
				{
					return true;
				}
				else
				{
					return false;
				}
			}
									
			private static bool IsParentWindow(IntPtr handle)
			{
				return GetWindow(handle, GW_OWNER).Equals(System.IntPtr.Zero);
			}
									
			private static bool IsVisibleInTaskBar(IntPtr Window)
			{
				// Take care of "appear in Taskbar" properties
				int exStyle;
				
				exStyle = GetWindowLong(Window, GWL_EXSTYLE);
				
				// An extended style of 0 is treated as not shown in the taskbar. A failed
				// GetWindowLong also returns 0, so it lands here too.
				if (exStyle == 0)
					return false;

				if ((exStyle & WS_EX_TOOLWINDOW) != 0)
					return false;

				return true;
			}
									
			public static bool IsTopMost(IntPtr Window)
			{
				// Check the "topmost" extended style
				int exStyle;
				
				exStyle = GetWindowLong(Window, GWL_EXSTYLE);
				
				// As above, a zero style, including a failed read, is reported as not topmost.
				if (exStyle == 0)
					return false;
					
				if ((exStyle & WS_EX_TOPMOST) != 0)
					return true;
				
				return false;
			}
		}
				
		/// <summary>
		/// Wraps one window handle. Every property except the icons queries the window live on each
		/// read, so values can change between reads.
		/// </summary>
		public class Window
		{
			public IntPtr Handle;
			
			[DllImport("user32.dll", EntryPoint = "PostMessageA", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern int PostMessage(IntPtr hwnd, int wMsg, int wParam, int lParam);
			
			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool ShowWindow(ShowWindowConstants nCmdShow, IntPtr hWnd);


			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool OpenIcon(IntPtr hWnd);

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool IsWindowVisible(IntPtr hWnd);

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool IsWindow(IntPtr hWnd);

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern IntPtr GetActiveWindow();

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern IntPtr GetForegroundWindow();

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool SetForegroundWindow(IntPtr hWnd);

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern int SetWindowPos(IntPtr hwnd, IntPtr hWndInsertAfter, int x, int y, int cx, int cy, int wFlags);

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool DestroyWindow(IntPtr hWnd);

			private const int WM_CLOSE = 0x10;

			private enum ShowWindowConstants
			{
				SW_HIDE = 0,
				SW_SHOWNORMAL = 1,
				SW_NORMAL = 1,
				SW_SHOWMINIMIZED = 2,
				SW_SHOWMAXIMIZED = 3,
				SW_MAXIMIZE = 3,
				SW_SHOWNOACTIVATE = 4,
				SW_SHOW = 5,
				SW_MINIMIZE = 6,
				SW_SHOWMINNOACTIVE = 7,
				SW_SHOWNA = 8,
				SW_RESTORE = 9,
				SW_SHOWDEFAULT = 10,
				SW_FORCEMINIMIZE = 11,
				SW_MAX = 11
			}

			private const int SWP_NOMOVE = 0x0002;
			private const int SWP_NOSIZE = 0x0001;

			private const int HWND_TOPMOST = -1;
			private const int HWND_NOTOPMOST = -2;

			/// <summary>
			/// 0x0002 | 0x0001 = 0x0003. SetWindowPos then ignores the zero position and size
			/// passed below and changes only the Z-order.
			/// </summary>
			private const int TOPMOST_FLAGS = SWP_NOMOVE | SWP_NOSIZE;
			
			public Window(IntPtr Window)
			{
				Handle = Window;
			}
						
			
			private System.Drawing.Icon _LargeIcon;
			public System.Drawing.Icon LargeIcon
			{
				get
				{
					// An icon is cached only once a non-null one is found. A null result is
					// fetched again on the next read.
					if (_LargeIcon == null)
					{
						_LargeIcon = WindowIconRetrieval.GetLargeIcon(Handle);
					}

					return _LargeIcon;
				}
			}

			private System.Drawing.Icon _SmallIcon;
			public System.Drawing.Icon SmallIcon
			{
				get
				{
					if (_SmallIcon == null)
					{
						_SmallIcon = WindowIconRetrieval.GetSmallIcon(Handle);
					}

					return _SmallIcon;
				}
			}
			public System.Windows.Forms.FormWindowState WindowState
			{
				get
				{
					return WindowStateRetrieval.GetWindowState(Handle);
				}
			}
									
			public string Text
			{
				get
				{
					return WindowTextRetrieval.GetWindowText(Handle);
				}
			}
			public bool Visible
			{
				get
				{
					return IsWindowVisible(Handle);
				}
			}
			/// <summary>
			/// True once the handle no longer names a window.
			/// </summary>
			public bool Closed
			{
				get
				{
					return !IsWindow(Handle);
				}
				set
				{
					// Indicates whether window is closed
					// Assigning True will close the window
			
					if (value == true)
					{
						// Posting returns at once, so Closed can still read false right after
						// this. Assigning false does nothing.
						PostMessage(Handle, WM_CLOSE, 0, 0);
					}
				}
			}
			public bool Focused
			{
				get
				{
					// Compares against the system foreground window, not the active window of this
					// thread.
					return GetForegroundWindow().Equals(Handle);
				}
			}
			public bool TopMost
			{
				get
				{
					return WindowInfo.IsTopMost(Handle);
				}
				
				set
				{
					if (value == true)
					{
						SetWindowPos(Handle, new IntPtr(HWND_TOPMOST), 0, 0, 0, 0, TOPMOST_FLAGS);
					}
					else
					{
						SetWindowPos(Handle, new IntPtr(HWND_NOTOPMOST), 0, 0, 0, 0, TOPMOST_FLAGS);
					}
				}
			}
			public void Activate()
			{
				if (WindowState == FormWindowState.Minimized)
				{
					// A minimized window is restored with OpenIcon. Otherwise SetForegroundWindow
					// brings it forward.
					OpenIcon(Handle);
				}
				else
				{
					SetForegroundWindow(Handle);
				}
			}
						
						
			private class WindowStateRetrieval
			{
				[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
				private static extern bool IsIconic(IntPtr hWnd);
								
				[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
				private static extern bool IsZoomed(IntPtr hWnd);
								
				public static FormWindowState GetWindowState(IntPtr Window)
				{
					// Returns the minimized/maximized/normal state of a window
					if (IsIconic(Window))
					{
						return FormWindowState.Minimized;
					}
					else if (IsZoomed(Window))
					{
						return FormWindowState.Maximized;
					}
					else
					{
						return FormWindowState.Normal;
					}
				}
			}
						
			private class WindowTextRetrieval
			{
				[DllImport("user32", EntryPoint="GetWindowText", CallingConvention=CallingConvention.StdCall, CharSet=CharSet.Auto, ExactSpelling=false, PreserveSig=true, SetLastError=true)]
				private static extern int GetWindowText(IntPtr hwnd, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpString, int cch);
				
				/// <summary>
				/// Reads at most 100 characters, so longer titles come back cut short. A result of
				/// 0, meaning no title or a failed call, gives "".
				/// </summary>
				public static string GetWindowText(IntPtr Window)
				{
					int res;
					string text;
					
					// The buffer is filled with '\0' so its Length gives the capacity passed as
					// cch.
					text = new string('\0', 100);
					res = GetWindowText(Window, ref text, text.Length); 
					
					// res is checked against the buffer length before Substring, so an
					// out-of-range count cannot throw.
					if (res > 0 && res <= text.Length)
						return text.Substring(0, res);
				
					
					return "";
				}
				
			}
						
			private class WindowIconRetrieval
			{

				[DllImport("user32")]
				private static extern int GetClassLong(IntPtr hWnd, int dwIndex);

				[DllImport("user32.dll")]
				private static extern int SendMessageTimeout(IntPtr hWnd, int uMsg, int wParam, int lParam, int fuFlags, int uTimeout, out int lpdwResult);

				private const int WM_GETICON = 0x7F;
				private const int WM_QUERYDRAGICON = 0x37;
				private const int ICON_SMALL = 0;
				private const int ICON_BIG = 1;
				private const int SMTO_ABORTIFHUNG = 2;
				private const int GCL_HICON = -14;
				private const int GCL_HICONSM = -34;
								
				public static Icon GetSmallIcon(IntPtr Window)
				{
					//ROUTINE USED TO RETRIEVE TITLE STRIP AND PROGRAM ICONS. THE ICON RETRIEVED BY THIS ROUTINE DEPENDS ONLY
					//ON WHAT TYPE OF ICON AND ON HOW WIN32 CLASSES THE PROGRAM. IT MAY BE THE TITLE STRIP ICON, THE PROGRAM'S
					//ICON OR ANOTHER ICON. NEITHER WIN32 OR THIS ROUTINE GUARANTEE THE CORRECT ICON WILL BE RETRIEVED.
					try
					{
						//FIRST FETCH THE TITLE STRIP ICON, WAITING AT MOST 1000 MILLISECONDS FOR A RESPONSE.
						//THE "iconHandle" VARIABLE IS FILLED IN WITH THE WINDOWS HANDLE TO THE ICON.


						int iconHandle;
						IntPtr intPtr;

						// SMTO_ABORTIFHUNG with 1000 ms keeps a hung window from blocking this
						// thread. On timeout, iconHandle is taken as no icon and the next source
						// is tried.
						SendMessageTimeout(Window, WM_GETICON, ICON_SMALL, 0, SMTO_ABORTIFHUNG, 1000, out iconHandle);
						intPtr = new IntPtr(iconHandle);

						//IF NO TITLE STRIP ICON IS FOUND THEN ASK FOR THE PROGRAM'S ICON.
						if (intPtr.Equals(IntPtr.Zero))
						{
							// Second source is the small icon stored on the window class.
							iconHandle = GetClassLong(Window, GCL_HICONSM);
							intPtr = new IntPtr(iconHandle);
						}

						//IF WE STILL HAVENT GOT AN ICON, THEN SEND THE PROGRAM A WM_QUERYDRAGICON.
						if (intPtr.Equals(IntPtr.Zero))
						{
							SendMessageTimeout(Window, WM_QUERYDRAGICON, 0, 0, SMTO_ABORTIFHUNG, 1000, out iconHandle);
							intPtr = new IntPtr(iconHandle);
						}

						//IF STILL NO ICON is RETURNED
						//THEN RETURN null
						if (intPtr.Equals(IntPtr.Zero))
						{
							return null;
						}

						//OTHERWISE TURN THE INTEGER RETURNED INTO A VALID ICON
						//AND RETURN IT TO THE ROUTINE THAT CALLED THIS ONE
						return (Icon)Icon.FromHandle(intPtr).Clone();
					}
					catch
					{
						return null;
					}
				}//END FUNCTION
							
				#region "LARGE ICON"
				public static Icon GetLargeIcon(IntPtr Window)
				{
					//ROUTINE USED TO RETRIEVE TITLE STRIP AND PROGRAM ICONS. THE ICON RETRIEVED BY THIS ROUTINE DEPENDS ONLY
					//ON WHAT TYPE OF ICON AND ON HOW WIN32 CLASSES THE PROGRAM. IT MAY BE THE TITLE STRIP ICON, THE PROGRAM'S
					//ICON OR ANOTHER ICON. NEITHER WIN32 OR THIS ROUTINE GUARANTEE THE CORRECT ICON WILL BE RETRIEVED.
					try
					{
						//FIRST FETCH THE TITLE STRIP ICON, WAITING AT MOST 1000 MILLISECONDS FOR A RESPONSE.
						//THE "iconHandle" VARIABLE IS FILLED IN WITH THE WINDOWS HANDLE TO THE ICON.


						int iconHandle;
						IntPtr intPtr;
						// Same three-step fallback as GetSmallIcon, but it asks for ICON_BIG and
						// the class icon GCL_HICON.
						SendMessageTimeout(Window, WM_GETICON, ICON_BIG, 0, SMTO_ABORTIFHUNG, 1000, out iconHandle);
						intPtr = new IntPtr(iconHandle);
						
						//IF NO TITLE STRIP ICON IS FOUND THEN ASK FOR THE PROGRAM'S ICON.
						if (intPtr.Equals(IntPtr.Zero))
						{
							iconHandle = GetClassLong(Window, GCL_HICON);
							intPtr = new IntPtr(iconHandle);
						}

						//IF WE STILL HAVENT GOT AN ICON, THEN SEND THE PROGRAM A WM_QUERYDRAGICON.
						if (intPtr.Equals(IntPtr.Zero))
						{
							SendMessageTimeout(Window, WM_QUERYDRAGICON, 0, 0, SMTO_ABORTIFHUNG, 1000, out iconHandle);
							intPtr = new IntPtr(iconHandle);
						}

						//IF STILL NO ICON is RETURNED
						//THEN RETURN null
						if (intPtr.Equals(IntPtr.Zero))
						{
							return null;
						}

						//OTHERWISE TURN THE INTEGER RETURNED INTO A VALID ICON
						//AND RETURN IT TO THE ROUTINE THAT CALLED THIS ONE
						return (Icon)Icon.FromHandle(intPtr).Clone();
					}
					catch
					{
						return null;
					}
				}//END FUNC

				#endregion
			}
		}
	
		public enum WindowEventType
		{
			Created,
			Activated,
			Destroyed,
			Flashed,
			Redrawing
		}
				
		
		public class WindowEventInfo
		{
			private IntPtr objWindow;
			private WindowEventType objWindowEvent;
			public WindowEventInfo(IntPtr Window, WindowEventType WindowEvent)
			{
				objWindow = Window;
				objWindowEvent = WindowEvent;
			}
			public IntPtr Window
			{
				get
				{
					return objWindow;
				}
			}
			public WindowEventType WindowEvent
			{
				get
				{
					return objWindowEvent;
				}
			}
			public string ToString()
			{
				return "WindowEventInfo (Event = " + WindowEvent + ") Window = " + Window + ")";
			}
		}
				
		/// <summary>
		/// A message-only window with no visible form. It registers for shell hook notices and
		/// turns them into WindowEvent calls.
		/// </summary>
		private class WindowActivationWatcherForm : NativeWindow, IDisposable
		{
			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool RegisterShellHookWindow(IntPtr hWnd);


			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
			private static extern bool DeregisterShellHookWindow(IntPtr hWnd);

			[DllImport("user32.dll", CharSet = CharSet.Ansi, SetLastError = true)]
			private static extern int RegisterWindowMessage(string lpString);

			/// <summary>
			/// The number of the shell hook message, which Windows gives out anew in each session.
			/// </summary>
			private readonly int shellHookMessage = RegisterWindowMessage("SHELLHOOK");
									
			private enum ShellHookMessages
			{
				/// <summary>
				/// Stands in WndProc for the registered shell hook message, shellHookMessage.
				/// </summary>
				WM_SHELLHOOKMESSAGE = 0xC02A,
				HSHELL_WINDOWCREATED = 1,
				HSHELL_WINDOWDESTROYED = 2,
				HSHELL_ACTIVATESHELLWINDOW = 3,
				HSHELL_WINDOWACTIVATED = 4,
				HSHELL_GETMINRECT = 5,
				HSHELL_REDRAW = 6,
				HSHELL_TASKMAN = 7,
				HSHELL_LANGUAGE = 8,
				HSHELL_ACCESSIBILITYSTATE = 11,
				/// <summary>
				/// 0x8000 | 6 = 0x8006. It must stay distinct from the plain HSHELL_REDRAW value of
				/// 6.
				/// </summary>
				HSHELL_FLASH = (0x8000 | HSHELL_REDRAW)
			}
			public event WindowEventEventHandler WindowEvent;
			
			public delegate void WindowEventEventHandler(object sender, WindowEventInfo e);
			
			public WindowActivationWatcherForm()
			{
				// The handle must exist before RegisterShellHookWindow, which needs it.
				// Mono's X11 driver wants a Caption, which Windows doesn't.
				CreateHandle(new CreateParams { Caption = "" });
				
				RegisterShellHookWindow(Handle);
			}
						
			
			public void Dispose()
			{
				// Deregistering comes before the handle is released and destroyed, while Handle
				// still names the registered window.
				DeregisterShellHookWindow(Handle);
				
				ReleaseHandle();
				
				DestroyHandle();
			}
						
					
			protected override void WndProc(ref Message m)
			{
				switch (m.Msg == shellHookMessage ? (int)ShellHookMessages.WM_SHELLHOOKMESSAGE : 0)
				{
					case (int)ShellHookMessages.WM_SHELLHOOKMESSAGE:
						
						// Shell notice codes not listed below are ignored. LParam carries the
						// handle of the window concerned.
						switch (((IntPtr)m.WParam).ToInt32())
						{
							case (int)ShellHookMessages.HSHELL_WINDOWCREATED:
							{
								if (WindowEvent != null)
								{
									WindowEvent(this, new WindowEventInfo(m.LParam, WindowEventType.Created));
								}
								
								break;
							}
							case (int)ShellHookMessages.HSHELL_WINDOWACTIVATED:
							{
								if (WindowEvent != null)
								{
									WindowEvent(this, new WindowEventInfo(m.LParam, WindowEventType.Activated));
								}
								
								break;
							}
							
							case (int)ShellHookMessages.HSHELL_WINDOWDESTROYED:
							{
								if (WindowEvent != null)
								{
									WindowEvent(this, new WindowEventInfo(m.LParam, WindowEventType.Destroyed));
								}
								
								break;
							}
							
							case (int)ShellHookMessages.HSHELL_FLASH:
							{
								if (WindowEvent != null)
								{
									WindowEvent(this, new WindowEventInfo(m.LParam, WindowEventType.Flashed));
								}
								
								break;
							}
							
							case (int)ShellHookMessages.HSHELL_REDRAW:
							{
								if (WindowEvent != null)
								{
									WindowEvent(this, new WindowEventInfo(m.LParam, WindowEventType.Redrawing));
								}
								
								break;
							}
						}
						
						break;
					}
				
				
				// Every message, shell notice or not, still goes to the default handling.
				base.WndProc(ref m);
			}
		}	
		
		public class WindowStateWatcher : IDisposable
		{
			private WindowActivationWatcherForm _watcherForm;
			private WindowActivationWatcherForm watcherForm
			{
				get
				{
					return _watcherForm;
				}
				// Unhooks the old watcher before hooking the new one, so a replaced watcher never
				// calls into this object.
				set
				{
					if (_watcherForm != null)
						_watcherForm.WindowEvent -= watcherForm_WindowEvent;
					
					_watcherForm = value;
					
					if (_watcherForm != null)
						_watcherForm.WindowEvent += watcherForm_WindowEvent;
				}
			}
			
			public delegate void WindowEventEventHandler(object sender, WindowEventInfo e);
			
			public event WindowEventEventHandler WindowEvent;
			
			public WindowStateWatcher()
			{
				watcherForm = new WindowActivationWatcherForm();
			}
			
			/// <summary>
			/// Only the inner window is released. The handler attached through the property setter
			/// stays attached.
			/// </summary>
			public void Dispose()
			{
				watcherForm.Dispose();
			}
			
			private void watcherForm_WindowEvent(object sender, WindowEventInfo e)
			{
				if (WindowEvent != null)
				{
					WindowEvent(this, e);
				}
			}
		}
					
				
		private WindowStateWatcher _windowStateWatcher;
		private WindowStateWatcher windowStateWatcher
		{
			get
			{
				return _windowStateWatcher;
			}
			set
			{
				if (_windowStateWatcher != null)
					_windowStateWatcher.WindowEvent -= windowStateWatcher_WindowEvent;
					
				_windowStateWatcher = value;
				
				if (_windowStateWatcher != null)
					_windowStateWatcher.WindowEvent += windowStateWatcher_WindowEvent;
			}
		}
		
		public delegate void FocusChangedEventHandler(object sender, EventArgs e);
		public delegate void WindowsChangedEventHandler(object sender, EventArgs e);
		
		private WindowsChangedEventHandler WindowsChangedEvent;
		private FocusChangedEventHandler FocusChangedEvent;

		public event FocusChangedEventHandler FocusChanged
		{
			add
			{
				FocusChangedEvent += value;
			}
			remove
			{
				FocusChangedEvent -= value;
			}
		}
		public event WindowsChangedEventHandler WindowsChanged
		{
			add
			{
				WindowsChangedEvent += value;
			}
			remove
			{
				WindowsChangedEvent -= value;
			}
		}
		
		private WindowEnumerator windowEnum;
		
		/// <summary>
		/// The watcher is created before the first enumeration, so windows created after that point
		/// still raise notices.
		/// </summary>
		public TaskWindows()
		{
			windowEnum = new WindowEnumerator();
			windowStateWatcher = new WindowStateWatcher();
			
			AddWindow();
		}
		
		/// <summary>
		/// Null until a taskbar window is found, and null again after RemoveWindow once every
		/// window has closed. Callers must check for null.
		/// </summary>
		public Window[] Windows;
		
		private bool ContainsWindow(IntPtr Window)
		{
			int i;
			
			if (Windows == null)
				return false;
				
			for (i = 0; i <= Windows.Length - 1; i++)
			{
				if (Windows[i].Handle.Equals(Window))
				{
					return true;
				}
			}
			
			return false;
		}
		
		/// <summary>
		/// Re-enumerates every taskbar window and appends only the handles not already listed.
		/// Existing Window objects, and their cached icons, are kept as they are. Nothing is ever
		/// removed here.
		/// </summary>
		private void AddWindow()
		{
			windowEnum.Enumerate();
			
			if (windowEnum.Windows == null)
				return;
			
			
			int i;
			
			for (i = 0; i <= windowEnum.Windows.Length - 1; i++)
			{
				if (!ContainsWindow(windowEnum.Windows[i]))
				{
					int ubound;
					
					if (Windows == null)
					{
						ubound = 0;
					}
					else
					{
						ubound = Windows.Length;
					}

					Windows = (Window[]) Utils.CopyArray(Windows, new Window[ubound + 1]);
					Windows[ubound] = new Window(windowEnum.Windows[i]);
				}
			}
			
			
		}
		
		/// <summary>
		/// Drops every entry whose window no longer exists, not only the one named in the notice.
		/// It works in two passes: first it nulls closed entries, then it copies the rest into a
		/// new array in the same order.
		/// </summary>
		private void RemoveWindow()
		{		
			int i;
			
			if (Windows == null)		
				return;
			
			Window[] openWindows = null;

			for (i = 0; i <= Windows.Length - 1; i++)
			{
				if (Windows[i].Closed)
				{
					Windows[i] = null;
				}
			}

			for (i = 0; i <= Windows.Length - 1; i++)
			{
				if (Windows[i] != null)
				{
					int ubound;
					
					if (openWindows == null)
					{
						ubound = 0;
					}
					else
					{
						ubound = openWindows.Length;
					}
					
					openWindows = (Window[]) Utils.CopyArray(openWindows,new Window[ubound + 1]);
					openWindows[ubound] = Windows[i];
				}
			}
			
			// If every entry was closed, openWindows stays null, so Windows becomes null.
			Windows = openWindows;
		}
		
		private void windowStateWatcher_WindowEvent(object sender, WindowEventInfo e)
		{
			switch (e.WindowEvent)
			{
				case WindowEventType.Activated:					
				{					
					if (FocusChangedEvent != null)
					{
						FocusChangedEvent(this, new EventArgs());
					}
										
					break;
				}
				// The handle in e.Window is not used here. A full enumeration picks up the new
				// window and any others that were missed.
				case WindowEventType.Created:					
				{
					AddWindow();
									
					if (WindowsChangedEvent != null)
					{
						WindowsChangedEvent(this, new EventArgs());
					}
					
					break;
				}
				case WindowEventType.Destroyed:					
				{					
					// The destroyed handle is not looked up. Each entry is checked with IsWindow
					// instead.
					RemoveWindow();
					
					if (WindowsChangedEvent != null)
					{
						WindowsChangedEvent(this, new EventArgs());
					}
					
					break;
				}
			}
		}
	}	
}
