/*
 * Win32 declarations for building a popup menu and showing it at the cursor: user32 imports, the
 * flag values they take, system metric ids, and the rectangle and point structures they fill. The
 * class holds no code of its own, and its private constructor keeps it from being created, so
 * callers use only its nested types and static imports.
 */
using System;
using System.Runtime.InteropServices;

namespace App.BlockTools
{
	public sealed class PopupMenuInterop
	{
		[Flags]
		public enum MenuItemFlags
		{
			/// <summary>
			/// Several flags are 0 (ByCommand, Unchecked, Enabled, String). They are the defaults:
			/// adding them with | changes nothing, and a HasFlag test on them is always true.
			/// </summary>
			ByCommand = 0,
			ByPosition = 1024,
			Unchecked = 0,
			Checked = 8,
			MenuBarBreak = 32,
			MenuBreak = 64,
			Enabled = 0,
			Grayed = 1,
			Disabled = 2,
			String = 0,
			Bitmap = 4,
			Popup = 16,
			OwnerDraw = 256,
			Separator = 2048
		}

		[Flags]
		internal enum TrackPopupFlags
		{
			LeftButton = 0,
			RightButton = 2,
			LeftAlign = 0,
			CenterAlign = 4,
			RightAlign = 8,
			BottomAlign = 32,
			Notify = 0,
			NoNotify = 128,
			/// <summary>
			/// With ReturnCommand, TrackPopupMenu returns the identifier of the chosen item, or 0
			/// if the menu is dismissed, instead of sending a command message to the window.
			/// </summary>
			ReturnCommand = 256,
			TopAlign = 0,
			VerticalCenterAlign = 16,
			Vertical = 64
		}

		public enum SystemMetric
		{
			CxScreen = 0,
			CyScreen = 1,
			CxVScroll = 2,
			CyHScroll = 3,
			CyCaption = 4,
			CxBorder = 5,
			CyBorder = 6,
			CxDlgFrame = 7,
			CyDlgFrame = 8,
			CyVThumb = 9,
			CxHThumb = 10,
			CxIcon = 11,
			CyIcon = 12,
			CxCursor = 13,
			CyCursor = 14,
			CyMenu = 15,
			CxFullScreen = 16,
			CyFullScreen = 17,
			CyKanjiWindow = 18,
			MouseWheelPresent = 75,
			CyVScroll = 20,
			CxHScroll = 21,
			Debug = 22,
			SwapButton = 23,
			Reserved1 = 24,
			Reserved2 = 25,
			Reserved3 = 26,
			Reserved4 = 27,
			CxMin = 28,
			CyMin = 29,
			CxSize = 30,
			CySize = 31,
			CxFrame = 32,
			CyFrame = 33,
			CxMinTrack = 34,
			CyMinTrack = 35,
			CxDoubleClick = 36,
			CyDoubleClick = 37,
			CxIconSpacing = 38,
			CyIconSpacing = 39,
			MenuDropAlignment = 40,
			PenWindows = 41,
			DbcsEnabled = 42,
			MouseButtonCount = 43,
			/// <summary>
			/// Some names share a value with an earlier one (CxFixedFrame with CxDlgFrame,
			/// CxSizeFrame with CxFrame), so ToString on such a value may give either name.
			/// </summary>
			CxFixedFrame = 7,
			CyFixedFrame = 8,
			CxSizeFrame = 32,
			CySizeFrame = 33,
			Secure = 44,
			CxEdge = 45,
			CyEdge = 46,
			CxMinSpacing = 47,
			CyMinSpacing = 48,
			CxSmallIcon = 49,
			CySmallIcon = 50,
			CySmallCaption = 51,
			CxSmallSize = 52,
			CySmallSize = 53,
			CxMenuSize = 54,
			CyMenuSize = 55,
			Arrange = 56,
			CxMinimized = 57,
			CyMinimized = 58,
			CxMaxTrack = 59,
			CyMaxTrack = 60,
			CxMaximized = 61,
			CyMaximized = 62,
			Network = 63,
			CleanBoot = 67,
			CxDrag = 68,
			CyDrag = 69,
			ShowSounds = 70,
			CxMenuCheck = 71,
			CyMenuCheck = 72,
			SlowMachine = 73,
			MidEastEnabled = 74,
			MousePresent = 19,
			XVirtualScreen = 76,
			YVirtualScreen = 77,
			CxVirtualScreen = 78,
			CyVirtualScreen = 79,
			MonitorCount = 80,
			SameDisplayFormat = 81,
			ImmEnabled = 82,
			CxFocusBorder = 83,
			CyFocusBorder = 84,
			TabletPc = 86,
			MediaCenter = 87,
			MetricsCountOther = 76,
			MetricsCount2000 = 83,
			MetricsCountNt = 88,
			RemoteSession = 4096,
			ShuttingDown = 8192,
			RemoteControl = 8193
		}

		/// <summary>
		/// Laid out sequentially as left, top, right, bottom to match the Win32 RECT; its fields
		/// are never set from managed code.
		/// </summary>
		internal struct ScreenRect
		{
			private int left;

			private int top;

			private int right;

			private int bottom;
		}

		/// <summary>
		/// GetCursorPos fills x, then y, in screen coordinates through the ref argument.
		/// </summary>
		internal struct CursorPoint
		{
			private int x;

			private int y;
		}

		[DllImport("user32", CharSet = CharSet.Auto, EntryPoint = "CreatePopupMenu", ExactSpelling = true, SetLastError = true)]
		internal static extern int CreatePopupMenu();

		[DllImport("user32", CharSet = CharSet.Auto, EntryPoint = "DestroyMenu", ExactSpelling = true, SetLastError = true)]
		internal static extern int DestroyMenu(int menuHandle);

		/// <summary>
		/// Unlike the other imports, ExactSpelling is false here, so with CharSet.Auto the runtime
		/// binds to the wide-character AppendMenuW on Unicode systems.
		/// </summary>
		[DllImport("user32", CharSet = CharSet.Auto, EntryPoint = "AppendMenu", ExactSpelling = false, SetLastError = true)]
		internal static extern int AppendMenu(int menuHandle, MenuItemFlags flags, int itemId, string text);

		[DllImport("user32", CharSet = CharSet.Auto, EntryPoint = "TrackPopupMenu", ExactSpelling = true, SetLastError = true)]
		internal static extern int TrackPopupMenu(int menuHandle, int flags, int x, int y, int reserved, int windowHandle, ref ScreenRect rect);

		/// <summary>
		/// The same TrackPopupMenu entry point again, with its last argument as an int instead of a
		/// ScreenRect by reference, so a caller can pass 0 there.
		/// </summary>
		[DllImport("user32", CharSet = CharSet.Auto, EntryPoint = "TrackPopupMenu", ExactSpelling = true, SetLastError = true)]
		internal static extern int TrackPopupMenuRaw(int menuHandle, int flags, int x, int y, int reserved, int windowHandle, int rect);

		[DllImport("user32", CharSet = CharSet.Auto, EntryPoint = "GetCursorPos", ExactSpelling = true, SetLastError = true)]
		internal static extern int GetCursorPos(ref CursorPoint point);

		[DllImport("user32", CharSet = CharSet.Ansi, EntryPoint = "GetMenuItemCount", ExactSpelling = true, SetLastError = true)]
		internal static extern int GetMenuItemCount(int menuHandle);

		[DllImport("user32", CharSet = CharSet.Ansi, EntryPoint = "GetSystemMetrics", ExactSpelling = true, SetLastError = true)]
		internal static extern int GetSystemMetrics(SystemMetric metric);

		private PopupMenuInterop()
		{
		}
	}
}
