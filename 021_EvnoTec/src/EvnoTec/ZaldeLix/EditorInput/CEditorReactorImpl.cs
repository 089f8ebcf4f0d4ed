/*
 * Forwards the editor reactor's unknown-command and command-start callbacks to the parent
 * Document's fire methods, copying each native command name into a managed string for the event
 * args. A bitmask records which events have subscribers, but both callbacks fire whatever it
 * holds.
 */
using System.Windows;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Security;
using System.Security.Permissions;
using System.Security.Principal;

using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.Colors;

namespace EvnoTec.ZaldeLix.EditorInput
{
	#region Class Editor

	#endregion

	#region Class CEditorReactorImpl
	class CEditorReactorImpl : ZcApEditorReactor
	{
		private global::EvnoTec.ZaldeLix.ApplicationServices.Document _parentDocument;
		/// <summary>
		/// Bitmask of events with subscribers; zero means none.
		/// </summary>
		private int _reactorFlags;

		internal CEditorReactorImpl(global::EvnoTec.ZaldeLix.ApplicationServices.Document parent)
		{
			_parentDocument = parent;
		}

		internal void AddReactorFlag(int flag)
		{
			_reactorFlags |= flag;
		}

		/// <summary>
		/// Clears the given bits and returns true once no bit remains; for example, flags 3 with
		/// flag 1 leaves 2 and returns false.
		/// </summary>
		internal bool RemoveReactorFlag(int flag)
		{
			_reactorFlags &= ~flag;
			return _reactorFlags == 0;
		}
		#region ZcApEditorReactor members
		#pragma warning disable 108
		/// <summary>
		/// Only the command name reaches the event args; the al array is not passed on.
		/// </summary>
		public unsafe override void unknownCommand(char* cmdStr, ZcDbVoidPtrArray* al)
		{
			// This calls the event handler, passing it the event
			// arguments necessary.
			_parentDocument.FireUnknownCommand(
			new global::EvnoTec.ZaldeLix.ApplicationServices.UnknownCommandEventArgs(
			new string(cmdStr)));
		}

		public unsafe override void commandWillStart(char* cmdStr)
		{
			// This calls the event handler, passing it the event
			// arguments necessary.
			_parentDocument.FireCommandWillStart(
			new global::EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs(
			new string(cmdStr)));
		}

		#pragma warning restore 108

		#endregion
	}
	#endregion
}
