/*
 * Declares a callback that takes opaque user data and a configuration-section interface. The
 * interface is a disposable, nestable store of named properties and subsections that can be
 * tested, created, opened, read, written, deleted and closed. ReadProperty takes a default value
 * to return in place of a stored one.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
	using System;
	using System.Runtime.InteropServices;
	using System.Security;
    using System.Security.Permissions;
	using System.Windows;
	using EvnoTec.ZaldeLix.DatabaseServices;
	using EvnoTec.ZaldeLix.EditorInput;
	using EvnoTec.ZaldeLix.Geometry;
	using EvnoTec.ZaldeLix.GraphicsSystem;

	public delegate void ExecuteInApplicationContextCallback(object userData);

	public interface IConfigurationSection : IDisposable
	{
		void Close();

		/// <summary>
		/// The bool result is marshalled as a single byte for native callers, as is IsReadOnly
		/// below.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		bool Contains(string name);

		[return: MarshalAs(UnmanagedType.U1)]
		bool ContainsSubsection(string name);

		IConfigurationSection CreateSubsection(string name);

		void Delete(string name);

		void DeleteSubsection(string name);

		IConfigurationSection OpenSubsection(string name);

		object ReadProperty(string name, object defaultValue);

		void WriteProperty(string name, object value);

        bool IsReadOnly
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get;
        }
	}

}
