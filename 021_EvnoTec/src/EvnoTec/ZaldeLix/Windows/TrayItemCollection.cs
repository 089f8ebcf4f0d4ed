/*
 * Presents the tray items of a native status bar as a non-generic IList and holds only the status
 * bar pointer it receives. Each object-typed IList member rejects null, casts to TrayItem and
 * passes the result to the typed member of the same name in this class. GetEnumerator passes true
 * as the tray-item flag to StatusBarEnumeratorImpl, so enumeration is kept apart from panes.
 */
using System;
using System.Collections;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.Windows {
public sealed partial class TrayItemCollection: System.Collections.IList {
	/// <summary>
	/// The same pointer is handed to each enumerator this collection creates.
	/// </summary>
	unsafe private ZcApStatusBar* m_statusbarImpl;

	unsafe internal TrayItemCollection(ZcApStatusBar* impl) {
		m_statusbarImpl = impl;
	}

	int System.Collections.IList.Add(object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		// A value equal to a null DisposableWrapper counts as an invalid cast.
		if((DisposableWrapper)value==(DisposableWrapper)null) {
			throw new System.InvalidCastException();
		}
		return Add((TrayItem)value);
	}
	int System.Collections.IList.IndexOf(object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		TrayItem p=(TrayItem)value;
		if((DisposableWrapper)p==(DisposableWrapper)null) {
			throw new System.InvalidCastException();
		}
		return IndexOf(p);
	}
	void System.Collections.IList.Insert(int index, object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		TrayItem p=(TrayItem)value;
		if((DisposableWrapper)p==(DisposableWrapper)null) {
			throw new System.InvalidCastException();
		}
		Insert(index, p);
	}
	void System.Collections.IList.Remove(object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		// The TrayItem cast runs before the wrapper check, so a non-TrayItem fails here with
		// InvalidCastException. An absent item throws InvalidOperationException.
		if (!Contains((TrayItem)value)) {  
			throw new System.InvalidOperationException();
		}
		TrayItem p=(TrayItem)value; 
		if((DisposableWrapper)p==(DisposableWrapper)null) {  
			throw new System.InvalidCastException();
		}
		Remove(p);
	}
	
	/// <summary>
	/// Items are written from index size onward: two items with size 1 go to arr[1] and arr[2].
	/// </summary>
	void System.Collections.ICollection.CopyTo(System.Array arr, int size) {
		for (int i=0; i<this.Count; i++) {
			arr.SetValue(this[i], i+size);
		}
	}
	public void CopyTo(TrayItem[] arrayPt, int size) {
		for (int i=0; i<this.Count; i++) {
			arrayPt[i+size] = this[i];
		}
	}

	public unsafe System.Collections.IEnumerator GetEnumerator() {
		return new StatusBarEnumeratorImpl(m_statusbarImpl, true);
	}
	object System.Collections.IList.this[int index] {
		get {
			return this[index];
		}
		set {
			if(value == null) {
				throw new System.ArgumentNullException();
			}
			TrayItem p=(TrayItem)value;
			if((DisposableWrapper)p==(DisposableWrapper)null) {
				throw new System.InvalidCastException();
			}
			this[index] = p;
		}
	}
	/// <summary>
	/// No lock object is offered, and the list reports itself as unsynchronized, growable and
	/// writable.
	/// </summary>
	object ICollection.SyncRoot {get {return null;}}
	bool ICollection.IsSynchronized {get {return false;}}
	bool IList.IsFixedSize {get {return false;}}
	bool IList.IsReadOnly {get {return false;}}
}}
