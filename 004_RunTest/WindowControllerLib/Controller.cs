using System;
using System.Runtime.InteropServices;
using System.Text;

namespace WindowControllerLib
{
	/// <summary>
	/// Binds to one window of another process by its handle and drives it through user32.dll as a
	/// user would: clicks, typed keys, list-box searches and menu commands.
	/// </summary>
	public class Controller
	{
		private const uint GW_HWNDNEXT = 2;
		private const uint GW_CHILD = 5;
		private const uint GA_ROOT = 2;
		private const uint WM_COMMAND = 0x0111;
		private const uint WM_LBUTTONDOWN = 0x0201;
		private const uint WM_LBUTTONUP = 0x0202;
		private const uint LB_FINDSTRING = 0x018F;
		private const int MK_LBUTTON = 0x0001;
		private const uint KEYEVENTF_KEYUP = 0x0002;
		private const byte VK_SHIFT = 0x10;

		private readonly IntPtr window;

		/// <summary>Binds to a known window handle.</summary>
		public Controller(IntPtr window)
		{
			this.window = window;
		}

		/// <summary>Binds to the first child of parent after childAfter that has this class and title (null matches any).</summary>
		public Controller(IntPtr parent, IntPtr childAfter, string className, string title)
			: this(FindWindowEx(parent, childAfter, className, title))
		{
		}

		/// <summary>Binds to the index-th child window of parent, counted from 1 in z-order.</summary>
		public Controller(IntPtr parent, int index)
			: this(NthChild(parent, index))
		{
		}

		/// <summary>Binds to the top-level window that has this class and title (null matches any).</summary>
		public Controller(string className, string title)
			: this(FindWindow(className, title))
		{
		}

		public IntPtr PtrToWindow
		{
			get { return window; }
		}

		public bool IsValid
		{
			get { return window != IntPtr.Zero && IsWindow(window); }
		}

		/// <summary>Presses and releases the left button in the middle of the window.</summary>
		public void ClickOn()
		{
			RECT rect;
			GetClientRect(window, out rect);
			IntPtr point = (IntPtr)(((rect.Bottom / 2) << 16) | (rect.Right / 2 & 0xFFFF));
			SetForegroundWindow(GetAncestor(window, GA_ROOT));
			PostMessage(window, WM_LBUTTONDOWN, (IntPtr)MK_LBUTTON, point);
			PostMessage(window, WM_LBUTTONUP, IntPtr.Zero, point);
		}

		/// <summary>Gives the window the keyboard focus and types the text, key by key.</summary>
		public void SendChars(string text)
		{
			SetForegroundWindow(GetAncestor(window, GA_ROOT));
			uint target = GetWindowThreadProcessId(window, IntPtr.Zero);
			uint own = GetCurrentThreadId();
			AttachThreadInput(own, target, true);
			SetFocus(window);
			AttachThreadInput(own, target, false);
			foreach (char c in text)
			{
				short key = VkKeyScan(c);
				bool shift = (key & 0x100) != 0;
				if (shift)
					keybd_event(VK_SHIFT, 0, 0, UIntPtr.Zero);
				keybd_event((byte)key, 0, 0, UIntPtr.Zero);
				keybd_event((byte)key, 0, KEYEVENTF_KEYUP, UIntPtr.Zero);
				if (shift)
					keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, UIntPtr.Zero);
			}
		}

		/// <summary>The index of the first list-box item that begins with text, or -1.</summary>
		public int ListBoxFindString(string text)
		{
			return (int)SendMessage(window, LB_FINDSTRING, (IntPtr)(-1), text);
		}

		/// <summary>Chooses the item-th command of the menu-th menu of the window's menu bar, both from 0.</summary>
		public void FormExitApp(int menu, int item)
		{
			IntPtr subMenu = GetSubMenu(GetMenu(window), menu);
			PostMessage(window, WM_COMMAND, (IntPtr)GetMenuItemID(subMenu, item), IntPtr.Zero);
		}

		private static IntPtr NthChild(IntPtr parent, int index)
		{
			IntPtr child = GetWindow(parent, GW_CHILD);
			for (int i = 1; i < index && child != IntPtr.Zero; i++)
				child = GetWindow(child, GW_HWNDNEXT);
			return child;
		}

		[StructLayout(LayoutKind.Sequential)]
		private struct RECT
		{
			public int Left, Top, Right, Bottom;
		}

		[DllImport("user32.dll", CharSet = CharSet.Auto)]
		private static extern IntPtr FindWindow(string className, string windowName);
		[DllImport("user32.dll", CharSet = CharSet.Auto)]
		private static extern IntPtr FindWindowEx(IntPtr parent, IntPtr childAfter, string className, string windowName);
		[DllImport("user32.dll")]
		private static extern IntPtr GetWindow(IntPtr window, uint command);
		[DllImport("user32.dll")]
		private static extern IntPtr GetAncestor(IntPtr window, uint flags);
		[DllImport("user32.dll")]
		private static extern bool IsWindow(IntPtr window);
		[DllImport("user32.dll")]
		private static extern bool GetClientRect(IntPtr window, out RECT rect);
		[DllImport("user32.dll")]
		private static extern bool SetForegroundWindow(IntPtr window);
		[DllImport("user32.dll")]
		private static extern IntPtr SetFocus(IntPtr window);
		[DllImport("user32.dll")]
		private static extern uint GetWindowThreadProcessId(IntPtr window, IntPtr processId);
		[DllImport("kernel32.dll")]
		private static extern uint GetCurrentThreadId();
		[DllImport("user32.dll")]
		private static extern bool AttachThreadInput(uint attach, uint attachTo, bool doAttach);
		[DllImport("user32.dll", CharSet = CharSet.Auto)]
		private static extern short VkKeyScan(char c);
		[DllImport("user32.dll")]
		private static extern void keybd_event(byte key, byte scan, uint flags, UIntPtr extraInfo);
		[DllImport("user32.dll", CharSet = CharSet.Auto)]
		private static extern IntPtr SendMessage(IntPtr window, uint message, IntPtr wParam, string lParam);
		[DllImport("user32.dll")]
		private static extern bool PostMessage(IntPtr window, uint message, IntPtr wParam, IntPtr lParam);
		[DllImport("user32.dll")]
		private static extern IntPtr GetMenu(IntPtr window);
		[DllImport("user32.dll")]
		private static extern IntPtr GetSubMenu(IntPtr menu, int position);
		[DllImport("user32.dll")]
		private static extern uint GetMenuItemID(IntPtr menu, int position);
	}
}
