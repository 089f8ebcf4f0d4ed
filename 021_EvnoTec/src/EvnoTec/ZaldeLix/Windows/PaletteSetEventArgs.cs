/*
 * Event-argument classes for palette-set events. Each stores the values passed to its constructor
 * and exposes them through get-only properties, so a handler cannot replace them. No class
 * validates its arguments, so null lists or palettes pass through unchanged.
 */
using System;
using System.Collections.Generic;
using EvnoTec.ZaldeLix.ApplicationServices;

namespace EvnoTec.ZaldeLix.Windows
{
	public sealed class PalettePersistEventArgs : EventArgs
	{
		#region Constructors

		/// <summary>
		/// The section is held by reference, so a handler that saves or loads palette state works
		/// on the same section object the raiser passed in.
		/// </summary>
		public PalettePersistEventArgs(IConfigurationSection configurationSection)
		{
			m_configSection = configurationSection;
		}

		#endregion

		public IConfigurationSection ConfigurationSection
		{
			get
			{
				return m_configSection;
			}
		}

		private IConfigurationSection m_configSection;
	};

	public sealed class PaletteSetStateEventArgs : EventArgs
	{
		public PaletteSetStateEventArgs(StateEventIndex state)
		{
			m_state = state;
		}

		public StateEventIndex NewState
		{
			get
			{
				return m_state;
			}
		}

		private StateEventIndex m_state;
	};

	public sealed class PaletteAddContextMenuEventArgs : EventArgs
	{
		/// <summary>
		/// Both lists are kept by reference, not copied. Items a handler adds to Menuitems or
		/// RemoveMenuItems are therefore visible to the code that raised the event once the
		/// handlers return.
		/// </summary>
		public PaletteAddContextMenuEventArgs(List<MenuItem> menuitems,
												List<Int32> removeMenuItems,
												int nHitFlag,
												int nRightClkTab)
		{
			m_menuitems = menuitems;
			m_nHitFlag = nHitFlag;
			m_nRightClkTab = nRightClkTab;
			m_removeMenuItems = removeMenuItems;
		}

		public List<MenuItem> Menuitems
		{
			get
			{
				return m_menuitems;
			}
		}

		public List<Int32> RemoveMenuItems
		{
			get
			{
				return m_removeMenuItems;
			}
		}

		public int HitFlag
		{
			get
			{
				return m_nHitFlag;
			}
		}

		public int RightClkTab
		{
			get
			{
				return m_nRightClkTab;
			}
		}

		private List<MenuItem> m_menuitems;
		private int m_nHitFlag;
		private int m_nRightClkTab;
		private List<Int32> m_removeMenuItems;
	};

	/// <summary>
	/// Carries no data; raising the event is the whole message.
	/// </summary>
	public sealed class PaletteSetHelpEventArgs : EventArgs
	{
	};

	public sealed class PaletteSetMoveEventArgs : EventArgs
	{
		private Int32 mnX;
		private Int32 mnY;

		public PaletteSetMoveEventArgs(Int32 x, Int32 y)
		{
			mnX = x;
			mnY = y;
		}

		public System.Int32 X
		{
			get
			{
				return mnX;
			}
		}

		public System.Int32 Y
		{
			get
			{
				return mnY;
			}
		}
	};

	public sealed class PaletteActivatedEventArgs : EventArgs
	{
		/// <summary>
		/// Either palette may be null, since the constructor stores whatever it receives.
		/// </summary>
		public PaletteActivatedEventArgs(Palette activated,
										Palette deactivated)
		{
			m_activated = activated;
			m_deactivated = deactivated;
		}

		public Palette Activated
		{
			get
			{
				return m_activated;
			}
		}

		public Palette Deactivated
		{
			get
			{
				return m_deactivated;
			}
		}

		private Palette m_activated;
		private Palette m_deactivated;
	};

	public sealed class PaletteShowDockBarEventArgs : EventArgs
	{
		public PaletteShowDockBarEventArgs(Boolean bShowDockBar)
		{
			mbShowDockBar = bShowDockBar;
		}

		public System.Boolean ShowDockBar
		{
			get
			{
				return mbShowDockBar;
			}
		}

		private Boolean mbShowDockBar;
	};

	public sealed class PaletteSetSizeEventArgs : EventArgs
	{
		/// <summary>
		/// Pixel and device-independent sizes arrive together: cx and cy become Width and Height,
		/// and dx and dy become DeviceIndependentWidth and DeviceIndependentHeight. Nothing checks
		/// that the two pairs agree with a scale; at scale 1.5 a caller would pass cx 300 with dx
		/// 200.
		/// </summary>
		public PaletteSetSizeEventArgs(int cx, int cy, double dx, double dy)
		{
			m_dDeviceIndependentHeight = dy;
			m_dDeviceIndependentWidth = dx;
			m_nHeight = cy;
			m_nWidth = cx;
		}

		public double DeviceIndependentHeight
		{
			get
			{
				return m_dDeviceIndependentHeight;
			}
		}

		public double DeviceIndependentWidth
		{
			get
			{
				return m_dDeviceIndependentWidth;
			}
		}

		public int Height
		{
			get
			{
				return m_nHeight;
			}
		}

		public int Width
		{
			get
			{
				return m_nWidth;
			}
		}

		private double m_dDeviceIndependentHeight;
		private double m_dDeviceIndependentWidth;
		private int m_nHeight;
		private int m_nWidth;
	};
}
