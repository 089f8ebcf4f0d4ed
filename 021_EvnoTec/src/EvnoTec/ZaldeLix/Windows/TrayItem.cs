/*
 * Wraps a native tray item, using StatusBarItem to store the pointer and reading the base native
 * pointer back as ZcTrayItem.
 */
using System;
using EvnoTec.ZaldeLix.Runtime;
namespace EvnoTec.ZaldeLix.Windows {
[Wrapper("AcTrayItem")]
public sealed class TrayItem : StatusBarItem {
	unsafe internal ZcTrayItem* GetImpObj() {
		return (ZcTrayItem*) base.GetImpObj();
	}
	protected TrayItem(System.IntPtr unmanagedPointer, bool autoDelete) : 	base(unmanagedPointer, autoDelete) {
	}
	/// <summary>
	/// Hides the base Create so callers get a TrayItem.
	/// </summary>
	internal static new TrayItem Create(System.IntPtr unmanagedPointer, bool autoDelete) {
		TrayItem ti = new TrayItem(unmanagedPointer, autoDelete);
		return ti;
	}
}}
