/*
 * Presents the panes of a native status bar as a non-generic IList and keeps only the status bar
 * pointer it was built with. The object-typed IList members reject null, cast to Pane and forward
 * to the typed members of the same class. Enumeration goes through StatusBarEnumeratorImpl with
 * its tray-item flag set to false.
 */
using System;
using System.Collections;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.Windows {
public sealed partial class PaneCollection: System.Collections.IList {
	unsafe private ZcApStatusBar* m_statusbarImpl;

	unsafe internal PaneCollection(ZcApStatusBar* impl) {
		m_statusbarImpl = impl;
	}

	int System.Collections.IList.Add(object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		// A value that compares equal to a null DisposableWrapper is rejected with
		// InvalidCastException, not ArgumentNullException.
		if((DisposableWrapper)value==(DisposableWrapper)null) {
			throw new System.InvalidCastException();
		}
		return Add((Pane)value);
	}
	int System.Collections.IList.IndexOf(object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		Pane p=(Pane)value;
		if((DisposableWrapper)p==(DisposableWrapper)null) {
			throw new System.InvalidCastException();
		}
		return IndexOf(p);
	}
	void System.Collections.IList.Insert(int index, object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		Pane p=(Pane)value;
		if((DisposableWrapper)p==(DisposableWrapper)null) {
			throw new System.InvalidCastException();
		}
		Insert(index, p);
	}
	void System.Collections.IList.Remove(object value) {
		if(value == null) {
			throw new System.ArgumentNullException();
		}
		// Removing a pane that is not in the collection throws InvalidOperationException instead
		// of doing nothing.
		if (!Contains((Pane)value)) {  
			throw new System.InvalidOperationException();
		}
		Pane p=(Pane)value; 
		if((DisposableWrapper)p==(DisposableWrapper)null) {  
			throw new System.InvalidCastException();
		}
		Remove(p);
	}
	
	/// <summary>
	/// The second argument is the start index in the destination, so three panes with size 2 land
	/// at arr[2], arr[3] and arr[4].
	/// </summary>
	void System.Collections.ICollection.CopyTo(System.Array arr, int size) {
		for (int i=0; i<this.Count; i++) {
			arr.SetValue(this[i], i+size);
		}
	}
	public void CopyTo(Pane[] arrayPt, int size) {
		for (int i=0; i<this.Count; i++) {
			arrayPt[i+size] = this[i];
		}
	}

	public unsafe System.Collections.IEnumerator GetEnumerator() {
		return new StatusBarEnumeratorImpl(m_statusbarImpl, false);
	}
	object System.Collections.IList.this[int index] {
		get {
			return this[index];
		}
		set {
			if(value == null) {
				throw new System.ArgumentNullException();
			}
			Pane p=(Pane)value;
			if((DisposableWrapper)p==(DisposableWrapper)null) {
				throw new System.InvalidCastException();
			}
			this[index] = p;
		}
	}
	/// <summary>
	/// No lock object is offered.
	/// </summary>
	object ICollection.SyncRoot {get {return null;}}
	bool ICollection.IsSynchronized {get {return false;}}
	bool IList.IsFixedSize {get {return false;}}
	bool IList.IsReadOnly {get {return false;}}
}}
