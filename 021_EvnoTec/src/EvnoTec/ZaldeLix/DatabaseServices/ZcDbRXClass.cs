using System;
using System.Collections;
using System.Security.Permissions;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Windows;

namespace EvnoTec.ZaldeLix.DatabaseServices
{
	#region Class RXClass
	/// <summary>
	/// Managed wrapper over a native class descriptor; lifetime is handled by DisposableWrapper
	/// using the pointer and autoDelete flag.
	/// </summary>
	public class  RXClass : DisposableWrapper
	{
		#region Constructors
		/// <summary>
		/// Internal constructor used to create new wrappers. Not intended for direct use from
		/// both native and .NET code.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RXClass(System.IntPtr unmanagedPointer, bool autoDelete) : 
			base (unmanagedPointer, autoDelete)
		{
		}
		#endregion

		#region Methods
		#region FromDxfType
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::cppGet(const char* dxfName);</c></para>
		/// </summary>
		public static RXClass FromDxfType(System.String dxfName)
		{
			// Always returns null here, so callers must handle a missing class.
			return null;
		}
		#endregion

		#region TypeName
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::dxfName();</c></para>
		/// </summary>
		public System.String DxfType
		{
			get
			{
				// Always returns null here.
				return null;
			}
		}
		#endregion

		#region ProxyFlags
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::proxyFlags();</c></para>
		/// </summary>
		public int ProxyFlags
		{
			get
			{
				// Always returns zero here.
				return 0;
			}
		}
		#endregion

		#region IsZombie
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::isZombie();</c></para>
		/// </summary>
		public bool IsZombie
		{
			get
			{
				// Always reports false here.
				return false;
			}
		}
		#endregion

		#region IsDerivedFrom
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::isDerivedFrom(const ZcRxClass* pClass);</c></para>
		/// </summary>
		public bool IsDerivedFrom(RXClass pClass)
		{
			// Always false here regardless of the argument, including null.
			return false;
		}
		#endregion

		#region IsAncestorOf
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::isAncestorOf(const ZcRxClass* pClass);</c></para>
		/// </summary>
		public bool IsAncestorOf(RXClass pClass)
		{
			// Always false here regardless of the argument, including null.
			return false;
		}
		#endregion

		#region CreateObject
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::Create();</c></para>
		/// </summary>
		[CLSCompliant(false)]
		public DBObject CreateObject()
		{
			// Always returns null here, so callers must check before using the object.
			return null;
		}
		#endregion

		#region Ancestor
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::myParent();</c></para>
		/// </summary>
		[CLSCompliant(false)]
		public RXClass Ancestor
		{
			get
			{
				// Always null here, so walking the ancestor chain stops at once.
				return null;
			}
		}
		#endregion

		#region Application
		/// <summary>
		/// <para>Wrapper around <c>ZcRxClass::appName();</c></para>
		/// </summary>
		public System.String Application
		{
			get
			{
				// Always returns null here.
				return null;
			}
		}
		#endregion

		#endregion
	}
	#endregion

	#region Class RXObject
	/// <summary>
	/// Managed wrapper over a native runtime object, owned through DisposableWrapper.
	/// </summary>
	public class  RXObject : DisposableWrapper
	{
		#region Constructors
		/// <summary>
		/// Internal constructor used to create new wrappers. Not intended for direct use from
		/// both native and .NET code.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RXObject(System.IntPtr unmanagedPointer, bool autoDelete) : 
			base (unmanagedPointer, autoDelete)
		{
		}
		#endregion

		#region Methods
		#region OpenClose
		#endregion

		#region AddReference
		/// <summary>
		/// Hides the base member with new, so a call through a DisposableWrapper reference reaches
		/// the base version instead.
		/// </summary>
		public new void AddReference()
		{
		}
		#endregion

		#region Release
		/// <summary>
		/// Hides the base member; always returns false here.
		/// </summary>
		public new bool Release()
		{
			return false;
		}
		#endregion

		#region Erase
		/// <summary>
		/// <para>Wrapper around <c>ZcRxObject::erase(Adesk::Boolean pErase);</c></para>
		/// </summary>
		public void Erase(bool pErase)
		{
		}
		#endregion

		#region IsKindOf
		/// <summary>
		/// <para>Wrapper around <c>ZcRxObject::isKindOf(const ZcRxClass* pClass);</c></para>
		/// </summary>
		public bool IsKindOf(RXClass pClass)
		{
			// Always false here regardless of the argument.
			return false;
		}
		#endregion

		#region RXObjectImpl
		internal ZcDb.RxObjectImpl RXObjectImpl
		{
			get
			{
				// Builds a fresh RxObjectImpl around the same unmanaged pointer on every access.
				return new ZcDb.RxObjectImpl(UnmanagedObject);
			}
		}
		#endregion
		#endregion
	} 
	#endregion

	#region Collection RXClassCollection
	/// <summary>
	/// ICollection over classes; every member here reports an empty collection.
	/// </summary>
	public class RXClassCollection: ICollection
	{
		#region Implementation of ICollection

		public int Count
		{
			get
			{
				// Always zero, matching CopyTo copying nothing.
				return 0;
			}
		}

		#region CopyTo
		/// <summary>
		/// <para>Wrapper that fills the target array starting at a specific index,
		/// thereby providing compatibility for .NET Collection class.</para>
		/// </summary>
		public void CopyTo(Array array, int index)
		{
		}
		#endregion

		public bool IsSynchronized
		{
			 get
			{
				// Reports no synchronization, so callers must lock externally.
				return false;
			}
		}
		public object SyncRoot
		{
			get
			{
				// Null SyncRoot, so there is no object to lock on through this property.
				return null;
			}
		}

		#region Implementation of IEnumerable
		public IEnumerator GetEnumerator()
		{
			// Returns an empty enumerator, so foreach over this collection yields nothing.
			return new object[0].GetEnumerator();
		}
		#endregion

		#endregion
	}
	#endregion
}
