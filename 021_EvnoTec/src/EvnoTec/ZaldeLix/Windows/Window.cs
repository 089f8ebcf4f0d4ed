/*
 * Managed wrapper over a native window object, exposing its position, size, icon, visibility and
 * minimize/maximize state. Each member reaches the window through GetWnd, which here reinterprets
 * the wrapped unmanaged pointer as a CWnd; subclasses may resolve it differently.
 * Device-independent location and size are derived from the pixel properties by dividing by a DPI
 * scale read from the window's device context. Their setters multiply back and write through the
 * pixel setters.
 */
using System;
using System.Windows.Interop;
using System.Windows;
using System.Drawing;

namespace EvnoTec.ZaldeLix.Windows
{
	using System.Drawing.Imaging;
	using EvnoTec.ZaldeLix.Runtime;

	unsafe public partial class Window : DisposableWrapper, IWin32Window
	{
		internal virtual CWnd* GetWnd()
		{
			return (CWnd*)(base.UnmanagedObject.ToPointer());
		}

		/// <summary>
		/// The scale is the DC's logical pixels per inch divided by 96, e.g. 144 DPI gives 1.5 on
		/// each axis. A null handle or a failed GetWindowDC leaves the default (1, 1), so pixels
		/// pass through unchanged. The DC is released only when one was obtained.
		/// </summary>
		unsafe public static System.Windows.Vector GetDeviceIndependentScale(IntPtr hWnd)
		{
			System.Windows.Vector returnVal = new System.Windows.Vector(1, 1);

			HWND__* hwnd = (HWND__*)hWnd.ToPointer();
			if (hwnd != null)
			{
				HDC__* hdc = Module1.GetWindowDC(hwnd);
				if (hdc != null)
				{
					const double USER_DEFAULT_SCREEN_DPI = 96;
					returnVal.X = Module1.GetDeviceCaps(hdc, (88/*LOGPIXELSX*/)) / USER_DEFAULT_SCREEN_DPI;
					returnVal.Y = Module1.GetDeviceCaps(hdc, (90/*LOGPIXELSY*/)) / USER_DEFAULT_SCREEN_DPI;
					Module1.ReleaseDC(hwnd, hdc);
				}
			}
			return returnVal;
		}

		System.Windows.Vector GetDeviceIndependentScale()
		{
			if ((GetWnd() != null))
			{
				IntPtr hWnd = new IntPtr(GetWnd()->m_hWnd);
				return Window.GetDeviceIndependentScale(hWnd);
			}
			else
			{
				return new System.Windows.Vector(1, 1);
			}
		}

		/// <summary>
		/// Posting WM_CLOSE queues the request and returns at once, so the window may still exist
		/// when Close returns.
		/// </summary>
		public void Close()
		{
			Module1.PostMessageW(GetWnd()->m_hWnd, (uint)(0x0010/*WM_CLOSE*/), 0, 0);
		}

		#region DisposableWrapper Members

		/// <summary>
		/// Releasing the wrapper closes the window rather than freeing the native object directly.
		/// </summary>
		protected override void DeleteUnmanagedObject()
		{
			Close();
		}

		#endregion

		public virtual System.Windows.Point DeviceIndependentLocation
		{
			get
			{
				double x;
				double y;
				System.Windows.Point location = new System.Windows.Point(0, 0);
				// Pixels are divided by the scale, e.g. a left edge at 300 px with scale 1.5 reads
				// as 200.
				System.Windows.Vector scale = GetDeviceIndependentScale();
				x = Location.X;
				location.X = x / scale.X;
				y = Location.Y;
				location.Y = y / scale.Y;
				return location;
			}
			set
			{
				System.Windows.Vector scale = GetDeviceIndependentScale();
				// The int cast truncates toward zero, so a value of 100.7 at scale 1.0 is written
				// as 100 pixels.
				Location = new System.Drawing.Point((int)(scale.X * value.X),
					(int)(scale.Y * value.Y));
			}
		}

		public virtual System.Windows.Size DeviceIndependentSize
		{
			get
			{
				double width;
				double height;
				System.Windows.Size size = new System.Windows.Size(0, 0);
				System.Windows.Vector scale = GetDeviceIndependentScale();
				width = Size.Width;
				size.Width = width / scale.X;
				height = Size.Height;
				size.Height = height / scale.Y;
				return size;
			}
			set
			{
				System.Windows.Vector scale = GetDeviceIndependentScale();
				Size = new System.Drawing.Size((int)(scale.X * value.Width),
					(int)(scale.Y * value.Height));
			}
		}

		/// <summary>
		/// Returns IntPtr.Zero when no native window object is attached, instead of dereferencing a
		/// null pointer.
		/// </summary>
		public virtual IntPtr Handle
		{
			get
			{
				HWND__* hWnd = null;
				if (GetWnd() != null)
				{
					hWnd = GetWnd()->m_hWnd;
				}
				return new IntPtr(hWnd);
			}
		}

		public virtual System.Drawing.Icon Icon
		{
			get
			{
				// The large icon is preferred and the small one is the fallback; null is returned
				// when the window has neither.
				HICON__* hIcon = (HICON__*)Module1.SendMessageW(GetWnd()->m_hWnd, (uint)(0x007F/*WM_GETICON*/), (uint)(1/*ICON_BIG*/), 0);
				if (hIcon == null)
				{
					hIcon = (HICON__*)Module1.SendMessageW(GetWnd()->m_hWnd, (uint)(0x007F/*WM_GETICON*/), (uint)(0/*ICON_SMALL*/), 0);
					if (hIcon == null)
					{
						return null;
					}
				}
				return System.Drawing.Icon.FromHandle(new IntPtr(hIcon));
			}
			set
			{
				if (value != null)
				{
					Bitmap bitmap = null;
					Graphics graphics = null;

					try
					{
						// The icon is redrawn onto a 32-bit ARGB bitmap and turned into a new
						// HICON, which is installed as both the large (1) and small (0) icon. A
						// null value leaves the current icon unchanged.
						bitmap = new Bitmap(value.Width, value.Height, PixelFormat.Format32bppArgb);
						if (bitmap != null)
						{
							graphics = Graphics.FromImage(bitmap);
							if (graphics != null)
							{
								graphics.DrawIcon(value, 0, 0);
								HICON__* hIcon = (HICON__*)bitmap.GetHicon().ToPointer();
								if (hIcon != null)
								{
									Module1.SetWndIcon(GetWnd(), hIcon, 1);
									Module1.SetWndIcon(GetWnd(), hIcon, 0);
								}
							}
						}
					}
					finally
					{
						if (bitmap != null)
						{
							bitmap.Dispose();
						}
						if (graphics != null)
						{
							graphics.Dispose();
						}
					}
				}
			}
		}

		public virtual System.Drawing.Point Location
		{
			get
			{
				tagRECT rect;
				Module1.GetWindowRectangle(GetWnd(), &rect);
				return new System.Drawing.Point(rect.left, rect.top);
			}
			set
			{
				Module1.SetWndPos(GetWnd(), null, value.X, value.Y, 0, 0, (uint)(0x0015/*SWP_NOZORDER|SWP_NOSIZE|SWP_NOACTIVATE*/));
			}
		}

		public virtual bool Visible
		{
			get
			{
				return Module1.IsWindowVisible(GetWnd()->m_hWnd) != 0;
			}
			set
			{
				if (value)
				{
					Module1.ShowWnd(GetWnd(), (0x0005/*SW_SHOW*/));
				}
				else
				{
					Module1.ShowWnd(GetWnd(), (0x0000/*SW_HIDE*/));
				}
			}
		}

		public virtual System.Drawing.Size Size
		{
			get
			{
				tagRECT rect;
				Module1.GetWindowRectangle(GetWnd(), &rect);
				// Edges are subtracted, e.g. left 10 and right 410 give a width of 400.
				return new System.Drawing.Size(rect.right - rect.left, rect.bottom - rect.top);
			}
			set
			{
				Module1.SetWndPos(GetWnd(), null, 0, 0, value.Width, value.Height, (uint)(0x0016/*SWP_NOZORDER|SWP_NOMOVE|SWP_NOACTIVATE*/));
			}
		}

		public virtual Window.State WindowState
		{
			// Minimized is tested first, so a minimized window that was maximized before reads as
			// Minimized. In the setter, any value other than Maximized or Minimized restores the
			// normal state.
			get { GetWnd(); if (Module1.IsIconic(GetWnd()->m_hWnd) != 0) { return Window.State.Minimized; } Window.State returnVal = (Module1.IsZoomed(GetWnd()->m_hWnd) != 0) ? Window.State.Maximized : Window.State.Normal; return returnVal; }
			set { GetWnd(); if (value == Window.State.Maximized) { Module1.ShowWnd(GetWnd(), (0x0003/*SW_MAXIMIZE*/)); } else if (value == Window.State.Minimized) { Module1.ShowWnd(GetWnd(), (0x0006/*SW_MINIMIZE*/)); } else { Module1.ShowWnd(GetWnd(), (0x0001/*SW_SHOWNORMAL*/)); } }
		}

		public enum State
		{
			Minimized = 1,
			Maximized = 2,
			Normal = 0
		}
	};
}
