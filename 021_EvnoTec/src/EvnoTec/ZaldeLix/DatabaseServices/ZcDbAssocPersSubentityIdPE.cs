using System;
using System.ComponentModel;

namespace EvnoTec.ZaldeLix.DatabaseServices
{
	#region Class AssocPersSubentityIdPE
	/// <summary>
	/// <para>This class is a wrapper around the ZcDbAssocPersSubentityIdPE class.</para>
	/// </summary>
	public class AssocPersSubentityIdPE : DisposableWrapper
	{
		#region Constructors
		/// <summary>
		/// Internal constructor used to create new wrappers. Not intended for direct use from
		/// both native and .NET code.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AssocPersSubentityIdPE(IntPtr unmanagedPointer, bool autoDelete) : 
			base (unmanagedPointer, autoDelete)
		{
		}

		/// <summary>
		/// <para>Wrapper around <c>ZcDbAssocPersSubentityIdPE::cast(const ZcRxObject *ptr);</c></para>
		/// </summary>
		[CLSCompliant(false)]
		public static new AssocPersSubentityIdPE Cast(RXObject ptr)
		{
			// Always null here, so callers must check the cast result.
			return null;
		}
		#endregion

		#region Methods

		#region ~AssocPersSubentityIdPE
		/// <summary>
		/// <para>Wrapper around <c>ZcDbAssocPersSubentityIdPE::~ZcDbAssocPersSubentityIdPE();</c></para>
		/// </summary>
		public virtual void Dispose()
		{
		}
		#endregion

		#region mfUniqueName
		/// <summary>
		/// <para>Wrapper around <c>ZcDbAssocPersSubentityIdPE::mfUniqueName(char * & pName) const;</c></para>
		/// </summary>
		public virtual bool UniqueName(out System.String name)
		{
			// The out parameter is always set to null, and false signals that no name was
			// produced.
			name = null;
			return false;
		}
		#endregion

		#region mfHostDisplayName
		/// <summary>
		/// <para>Wrapper around <c>ZcDbAssocPersSubentityIdPE::mfHostDisplayName(char * & pName) const;</c></para>
		/// </summary>
		public virtual bool HostDisplayName(out System.String name)
		{
			// The out parameter is always set to null, and false signals that no name was
			// produced.
			name = null;
			return false;
		}
		#endregion

		#region mfExpectedHostClass
		/// <summary>
		/// <para>Wrapper around <c>ZcDbAssocPersSubentityIdPE::mfExpectedHostClass() const;</c></para>
		/// </summary>
		[CLSCompliant(false)]
		public virtual RXClass ExpectedHostClass
		{
			get
			{
				// Always null here.
				return null;
			}
		}
		#endregion

		#endregion
	}
	#endregion

	#region Enumeration AssocSubentityIdType
	/// <summary>
	/// <para>This enum is a wrapper around the ZcDbAssocSubentityIdType enum.</para>
	/// </summary>
	public enum AssocSubentityIdType
	{
		/// <summary>
		/// Default value zero, so an uninitialized field of this type reads as kUnknown.
		/// </summary>
		kUnknown,
		kFace,
		kEdge,
		kVertex
	}
	#endregion

	#region Module AssocPersSubentityIdPEExtension
	/// <summary>
	/// Extension methods on DBObject; they ignore the object and always report failure here.
	/// </summary>
	public static class AssocPersSubentityIdPEExtension
	{
		#region Methods

		#region mfUniqueName
		/// <summary>
		/// Always sets name to null and returns false.
		/// </summary>
		public static bool UniqueName(this DBObject o, out System.String name)
		{
			name = null;
			return false;
		}
		#endregion

		#region mfHostDisplayName
		/// <summary>
		/// Always sets name to null and returns false.
		/// </summary>
		public static bool HostDisplayName(this DBObject o, out System.String name)
		{
			name = null;
			return false;
		}
		#endregion

		#region mfExpectedHostClass
		[CLSCompliant(false)]
		public static RXClass GetExpectedHostClass(this DBObject o)
		{
			// Always null here, for any object.
			return null;
		}
		#endregion

		#endregion
	} 
	#endregion
}
