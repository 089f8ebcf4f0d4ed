/*
 * Gives static access to application imagery: ApplicationIcon wraps the handle from ZcUiGetAppIcon
 * in an Icon, while the bitmap properties return null.
 */
using System;
using System.Drawing;
using EvnoTec.ZaldeLix.Runtime;
namespace EvnoTec.ZaldeLix.Windows {
public sealed class Visuals {
	private Visuals() {}

	private unsafe static Image GetZcUiBitmap(char* str) {
		return null;
	}

	public static Icon ApplicationIcon {
		get {
			System.IntPtr iconPointer;
			unsafe {
				HICON__* pIcon = (HICON__*)Module1.ZcUiGetAppIcon(0, false);
				iconPointer = new System.IntPtr(pIcon);
			}
			// Icon.FromHandle does not take ownership, so disposing the returned Icon leaves the
			// native handle alive.
			System.Drawing.Icon icon = System.Drawing.Icon.FromHandle(iconPointer); 
			return icon;
		}
	}
	
	unsafe public static Image PickBitmap {
		get {
			return null;
		}
	}
	unsafe public static Image PickSetBitmap {
		get {
			return null;
		}
	}
}}
