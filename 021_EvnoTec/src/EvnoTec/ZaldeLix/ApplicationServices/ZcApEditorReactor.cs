using System;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
	#region UnknownCommandEventHandler declaration
	/// <summary>
	/// The UnknownCommandEventHandler delegate type is used to wrap event handlers
	/// for the UnknownCommand event.
	/// </summary>
	public delegate void UnknownCommandEventHandler(object sender, UnknownCommandEventArgs e);
	#endregion

	#region UnknownCommandEventArgs class implementation
	/// <summary>
	/// The UnknownCommandEventArgs class represents the event data 
	/// associated with a UnknownCommand event.
	/// </summary>
	public class UnknownCommandEventArgs : EventArgs
	{
		/// <summary>
		/// Suppression attribute for a code analysis rule; it does not affect runtime behavior.
		/// </summary>
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1806:DoNotIgnoreMethodResults", MessageId = "ZcApEditor.editor.acedGetCurrentObjectId")]
		public UnknownCommandEventArgs(string commandName)
		{
		}
		public string GlobalCommandName
		{
			get
			{
				// Always null here; the command name is not stored.
				return null;
			}
		}
	}
	#endregion

	#region CommandEventHandler declaration
	/// <summary>
	/// The CommandEventHandler delegate type is used to wrap event handlers
	/// for the CommandWillStart and CommandEnded events.
	/// </summary>
	public delegate void CommandEventHandler(object sender, CommandEventArgs e);
	#endregion

	#region CommandEventArgs class implementation
	/// <summary>
	/// The CommandEventArgs class represents the event data associated
	/// with CommandWillStart and CommandEnded events.
	/// </summary>
	public class CommandEventArgs : EventArgs
	{
		/// <summary>
		/// Suppression attribute only; the command name is not stored.
		/// </summary>
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1806:DoNotIgnoreMethodResults", MessageId = "ZcApEditor.acedGetCurrentObjectId")]
		public CommandEventArgs(string commandName)
		{
		}
	}
	#endregion
}
