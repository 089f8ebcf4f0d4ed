/*
 * Wraps a native document pointer in a managed Document and exposes its editor events, lock mode,
 * close operations and per-document user data, along with the argument types those events carry.
 * Create first asks the application's document collection for an existing wrapper and builds and
 * registers a new one only when none is found. Each public event keeps its own delegate field. The
 * first subscriber calls reactorAddRef with that event's flag, removing the last one calls
 * reactorRelease, and the internal Fire methods invoke the delegates. All events share one native
 * reactor, allocated lazily on the first subscription, and the Editor and UserData objects are
 * likewise created on first access and then reused.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
	[Runtime.Wrapper("AcApDocument")]
	public sealed partial class Document : Runtime.DisposableWrapper
	{
		/// <summary>
		/// Reinterprets the wrapper's UnmanagedObject handle as a typed native pointer without any
		/// check, so a zero handle yields a null pointer that callers such as PushDbmod pass
		/// straight on.
		/// </summary>
		unsafe internal ZcApDocument* GetImpObj()
		{
			IntPtr temp = UnmanagedObject;
			return (ZcApDocument*)temp.ToPointer();
		}

		// Constructs .Net object from unmanaged class.

		static unsafe public Document Create(IntPtr unmanagedPointer)
		{
			// Entry point for callers holding a raw IntPtr; it converts the pointer and defers to
			// the typed overload, so both paths share the lookup-and-register logic.
			return Create((ZcApDocument*)unmanagedPointer.ToPointer());
		}

		static unsafe internal Document Create(ZcApDocument* doc)
		{
			Document result = null;
			DocumentCollection documentCollection = Application.DocumentManager;
			// Reuses the wrapper the collection returns for this native pointer, so repeated
			// Create calls for the same native document do not build a second managed object for
			// it.
			result = documentCollection.LookupDocument(doc);

			if (result == null)
			{
				result = new Document(doc);
				// Registering the new wrapper under the native pointer is what lets the next
				// lookup find it; without this step every call would produce a fresh Document.
				documentCollection.AddDocument(doc, result);
			}

			return result;
		}
		

		/// <summary>
		/// One native reactor shared by every event on this document; it stays null until the first
		/// subscription to any event reaches reactorAddRef.
		/// </summary>
		internal unsafe CEditorReactorImpl* m_editorReactor;

		/// <summary>
		/// Get editor object
		/// </summary>
		public unsafe EvnoTec.ZaldeLix.EditorInput.Editor Editor
		{
			get
			{
				// Built on first access and cached, so every read returns the same Editor bound to
				// this document.
				if (m_editor == null)
				{
					m_editor = new EvnoTec.ZaldeLix.EditorInput.Editor(this);
				}
				return m_editor;
			}
		}

		public unsafe EvnoTec.ZaldeLix.Windows.Window Window
		{
			get
			{
				return null;
			}
		}

		public event DocumentBeginCloseEventHandler BeginDocumentClose
		{
			add 
			{
				// The null check runs before the handler is combined, so only the first subscriber
				// calls reactorAddRef; for example, adding two handlers calls reactorAddRef(0x100)
				// once. Each event below follows this pattern with its own distinct flag.
				if (m_pBeginDocumentCloseEvent == null)
					reactorAddRef(0x100);
				m_pBeginDocumentCloseEvent += value;
			}
			remove 
			{
				// The handler is removed first and the null check comes after, so reactorRelease
				// runs only once the last handler is gone; removing one of two handlers leaves the
				// flag registered.
				m_pBeginDocumentCloseEvent -= value;
				if (m_pBeginDocumentCloseEvent == null)
					reactorRelease(0x100);
			}
		}
		/// <summary>
		/// Null means there are no subscribers; the add and remove accessors depend on this to
		/// decide when to call reactorAddRef and reactorRelease.
		/// </summary>
		internal DocumentBeginCloseEventHandler m_pBeginDocumentCloseEvent = null;

		internal void FireBeginDocumentClose(DocumentBeginCloseEventArgs e)
		{
			// With no subscribers the delegate is null, so firing does nothing.
			if (m_pBeginDocumentCloseEvent != null)
			{
				m_pBeginDocumentCloseEvent(this, e);
			}
		}

		public event DrawingOpenEventHandler BeginDwgOpen
		{
			add 
			{
				if (m_pBeginDwgOpenEvent == null)
					reactorAddRef(0x2000);
				m_pBeginDwgOpenEvent += value;
			}
			remove 
			{
				m_pBeginDwgOpenEvent -= value;
				if (m_pBeginDwgOpenEvent == null)
					reactorRelease(0x2000);
			}
		}
		internal DrawingOpenEventHandler m_pBeginDwgOpenEvent = null;

		internal void FireBeginDwgOpen(DrawingOpenEventArgs e)
		{
			if (m_pBeginDwgOpenEvent != null)
			{
				m_pBeginDwgOpenEvent(this, e);
			}
		}

		public event EventHandler CloseAborted
		{
			add 
			{
				if (m_pCloseAbortedEvent == null)
					reactorAddRef(0x200);
				m_pCloseAbortedEvent += value;
			}
			remove 
			{
				m_pCloseAbortedEvent -= value;
				if (m_pCloseAbortedEvent == null)
					reactorRelease(0x200);
			}
		}
		internal EventHandler m_pCloseAbortedEvent = null;

		internal void FireCloseAborted(EventArgs e)
		{
			if (m_pCloseAbortedEvent != null)
			{
				m_pCloseAbortedEvent(this, e);
			}
		}

		public event EventHandler CloseWillStart
		{
			add 
			{
				if (m_pCloseWillStartEvent == null)
					reactorAddRef(0x400);
				m_pCloseWillStartEvent += value;
			}
			remove 
			{
				m_pCloseWillStartEvent -= value;
				if (m_pCloseWillStartEvent == null)
					reactorRelease(0x400);
			}
		}
		internal EventHandler m_pCloseWillStartEvent = null;

		internal void FireCloseWillStart(EventArgs e)
		{
			if (m_pCloseWillStartEvent != null)
			{
				m_pCloseWillStartEvent(this, e);
			}
		}

		public event CommandEventHandler CommandCancelled
		{
			add 
			{
				if (m_pCommandCancelledEvent == null)
					reactorAddRef(0x8);
				m_pCommandCancelledEvent += value;
			}
			remove 
			{
				m_pCommandCancelledEvent -= value;
				if (m_pCommandCancelledEvent == null)
					reactorRelease(0x8);
			}
		}
		internal CommandEventHandler m_pCommandCancelledEvent = null;

		internal void FireCommandCancelled(CommandEventArgs e)
		{
			if (m_pCommandCancelledEvent != null)
			{
				m_pCommandCancelledEvent(this, e);
			}
		}

		public event CommandEventHandler CommandEnded
		{
			add 
			{
				if (m_pCommandEndedEvent == null)
					reactorAddRef(0x4);
				m_pCommandEndedEvent += value;
			}
			remove 
			{
				m_pCommandEndedEvent -= value;
				if (m_pCommandEndedEvent == null)
					reactorRelease(0x4);
			}
		}
		internal CommandEventHandler m_pCommandEndedEvent = null;

		internal void FireCommandEnded(CommandEventArgs e)
		{
			if (m_pCommandEndedEvent != null)
			{
				m_pCommandEndedEvent(this, e);
			}
		}

		public event CommandEventHandler CommandFailed
		{
			add 
			{
				if (m_pCommandFailedEvent == null)
					reactorAddRef(0x10);
				m_pCommandFailedEvent += value;
			}
			remove 
			{
				m_pCommandFailedEvent -= value;
				if (m_pCommandFailedEvent == null)
					reactorRelease(0x10);
			}
		}
		internal CommandEventHandler m_pCommandFailedEvent = null;

		internal void FireCommandFailed(CommandEventArgs e)
		{
			if (m_pCommandFailedEvent != null)
			{
				m_pCommandFailedEvent(this, e);
			}
		}

		public event CommandEventHandler CommandWillStart
		{
			add 
			{
				if (m_pCommandWillStartEvent == null)
					reactorAddRef(0x2);
				m_pCommandWillStartEvent += value;
			}
			remove 
			{
				m_pCommandWillStartEvent -= value;
				if (m_pCommandWillStartEvent == null)
					reactorRelease(0x2);
			}
		}
		internal CommandEventHandler m_pCommandWillStartEvent = null;

		internal void FireCommandWillStart(CommandEventArgs e)
		{
			if (m_pCommandWillStartEvent != null)
			{
				m_pCommandWillStartEvent(this, e);
			}
		}

		public event DrawingOpenEventHandler EndDwgOpen
		{
			add 
			{
				if (m_pEndDwgOpenEvent == null)
					reactorAddRef(0x4000);
				m_pEndDwgOpenEvent += value;
			}
			remove 
			{
				m_pEndDwgOpenEvent -= value;
				if (m_pEndDwgOpenEvent == null)
					reactorRelease(0x4000);
			}
		}
		internal DrawingOpenEventHandler m_pEndDwgOpenEvent = null;

		internal void FireEndDwgOpen(DrawingOpenEventArgs e)
		{
			if (m_pEndDwgOpenEvent != null)
			{
				m_pEndDwgOpenEvent(this, e);
			}
		}

		public event EventHandler ImpliedSelectionChanged
		{
			add 
			{
				if (m_pImpliedSelectionChangedEvent == null)
					reactorAddRef(0x800);
				m_pImpliedSelectionChangedEvent += value;
			}
			remove 
			{
				m_pImpliedSelectionChangedEvent -= value;
				if (m_pImpliedSelectionChangedEvent == null)
					reactorRelease(0x800);
			}
		}
		internal EventHandler m_pImpliedSelectionChangedEvent = null;

		internal void FireImpliedSelectionChanged(EventArgs e)
		{
			if (m_pImpliedSelectionChangedEvent != null)
			{
				m_pImpliedSelectionChangedEvent(this, e);
			}
		}

		public event EventHandler LispCancelled
		{
			add 
			{
				if (m_pLispCancelledEvent == null)
					reactorAddRef(0x80);
				m_pLispCancelledEvent += value;
			}
			remove 
			{
				m_pLispCancelledEvent -= value;
				if (m_pLispCancelledEvent == null)
					reactorRelease(0x80);
			}
		}
		internal EventHandler m_pLispCancelledEvent = null;

		internal void FireLispCancelled(EventArgs e)
		{
			if (m_pLispCancelledEvent != null)
			{
				m_pLispCancelledEvent(this, e);
			}
		}

		public event EventHandler LispEnded
		{
			add 
			{
				if (m_pLispEndedEvent == null)
					reactorAddRef(0x40);
				m_pLispEndedEvent += value;
			}
			remove 
			{
				m_pLispEndedEvent -= value;
				if (m_pLispEndedEvent == null)
					reactorRelease(0x40);
			}
		}
		internal EventHandler m_pLispEndedEvent = null;

		internal void FireLispEnded(EventArgs e)
		{
			if (m_pLispEndedEvent != null)
			{
				m_pLispEndedEvent(this, e);
			}
		}

		public event LispWillStartEventHandler LispWillStart
		{
			add 
			{
				if (m_pLispWillStartEvent == null)
					reactorAddRef(0x20);
				m_pLispWillStartEvent += value;
			}
			remove 
			{
				m_pLispWillStartEvent -= value;
				if (m_pLispWillStartEvent == null)
					reactorRelease(0x20);
			}
		}
		internal LispWillStartEventHandler m_pLispWillStartEvent = null;

		internal void FireLispWillStart(LispWillStartEventArgs e)
		{
			if (m_pLispWillStartEvent != null)
			{
				m_pLispWillStartEvent(this, e);
			}
		}

		public event UnknownCommandEventHandler UnknownCommand
		{
			add 
			{
				if (m_pUnknownCommandEvent == null)
					reactorAddRef(0x1);
				m_pUnknownCommandEvent += value;
			}
			remove 
			{
				m_pUnknownCommandEvent -= value;
				if (m_pUnknownCommandEvent == null)
					reactorRelease(0x1);
			}
		}
		internal UnknownCommandEventHandler m_pUnknownCommandEvent = null;

		internal void FireUnknownCommand(UnknownCommandEventArgs e)
		{
			if (m_pUnknownCommandEvent != null)
			{
				m_pUnknownCommandEvent(this, e);
			}
		}

		public event EventHandler ViewChanged
		{
			add 
			{
				if (m_pViewChangedEvent == null)
					reactorAddRef(0x1000);
				m_pViewChangedEvent += value;
			}
			remove 
			{
				m_pViewChangedEvent -= value;
				if (m_pViewChangedEvent == null)
					reactorRelease(0x1000);
			}
		}
		internal EventHandler m_pViewChangedEvent = null;

		internal void FireViewChanged(EventArgs e)
		{
			if (m_pViewChangedEvent != null)
			{
				m_pViewChangedEvent(this, e);
			}
		}

		unsafe internal void reactorAddRef(int flag)
		{
			if (m_editorReactor == null)
			{
				// The reactor is allocated and constructed only on the first call; later calls
				// skip straight to passing their flag.
				CEditorReactorImpl* memory = (CEditorReactorImpl*)Module1.@new(20u);
				bool constructed = false;
				CEditorReactorImpl* reactor;
				try
				{
					// If construction over the allocated memory throws, constructed stays false
					// and the finally block frees that memory, so m_editorReactor remains null and
					// the next call tries again.
					reactor = (memory != null) ? Module1.nwi(memory, this) : null;
					constructed = true;
				}
				finally
				{
					if (!constructed)
						Module1.delete((void*)memory);
				}
				// Assigned only after construction has succeeded, so a failed attempt never leaves
				// a half-built reactor in the field.
				m_editorReactor = reactor;
			}
			// Runs on every call, including the one that just created the reactor, handing the
			// caller's flag to the shared reactor.
			Module1.nwl(m_editorReactor, flag);
		}

		public System.Drawing.Bitmap CapturePreviewImage(uint width,
														 uint height)
		{
			return null;
		}

		// Closes a document without saving
		public void CloseAndDiscard()
		{
			// Both close methods go through CloseInternal: discarding passes true with no file
			// name, while CloseAndSave passes false with the caller's file name.
			CloseInternal(true, null);
		}

		// Closes a document and saves it
		public void CloseAndSave(String fileName)
		{
			CloseInternal(false, fileName);
		}

		// Operations on DocumentLock
		/// <summary>
		/// Returns the document lock mode of the current document.
		/// </summary>
		public DocumentLockMode LockMode()
		{
			// Delegates to the overload that takes a bool, always passing true.
			return LockMode(true);
		}

		public void UpgradeDocOpen()
		{
		}

        public void DowngradeDocOpen(bool bPromptForSave)
        {
        }

		/// <summary>
		/// Sets a boolean flag that allows modification of the opened
		/// document without actually marking the document as modified
		/// </summary>
		unsafe public void PushDbmod( )
		{
		    // Passes the native document from GetImpObj; it pairs with PopDbmod, which passes the
		    // same native document to reset the flag set here.
		    Module1.pru(GetImpObj());
		}

		// Resets the boolean push flag to its default behaviour
		unsafe public void PopDbmod( )
		{
		    Module1.prv(GetImpObj());
		}

		protected sealed override void DeleteUnmanagedObject()
		{
			//documented as a no-op
		}

		private EvnoTec.ZaldeLix.EditorInput.Editor m_editor;
		private EvnoTec.ZaldeLix.GraphicsSystem.Manager m_gsManager;
		private Hashtable m_userData;

		/// <summary>
		/// Return's the unique user data storage dictionary
		/// associated with this Document.
		/// </summary>
		public Hashtable UserData 
		{
			get 
			{
				// Created on first read and kept for the life of this wrapper, so entries stored
				// here can be found again through the same Document; because Create reuses
				// wrappers, this also holds across Create calls for one native document.
				if (m_userData == null)
				{
					m_userData = new Hashtable();
				}
				return m_userData;
			}
		}
	};

	/// <summary>
	/// Dwg opening event arguments
	/// </summary>
	public sealed class DrawingOpenEventArgs : EventArgs
	{ 
		private Document m_document;
		private String   m_filename;
		/// <summary>
		/// Keeps the document and file name so handlers can read them later through the properties.
		/// </summary>
		internal DrawingOpenEventArgs (Document document, String filename) 
		{
			m_filename = filename;
			m_document = document;
		}

		/// <summary>
		/// Returns database used for dwg opening 
		/// </summary>
		public Database Database 
		{
			get
			{
				// The database is fetched from the document each time the property is read rather
				// than captured when the arguments are built, so handlers see whatever
				// TryGetDatabase returns at that moment.
				return m_document.TryGetDatabase();
			}
		}

		/// <summary>
		/// Returns the file name of dwg opening operation 
		/// </summary>
		public String FileName 
		{
			get
			{
				return m_filename;
			}
		}
	}

	/// <summary>
	/// Command event arguments
	/// </summary>
	public sealed class CommandEventArgs : EventArgs
	{
		/// <summary>
		/// Stays null when the public parameterless constructor is used, so GlobalCommandName can
		/// return null.
		/// </summary>
		private String m_globalcommandname;
		internal CommandEventArgs (String globalcommandname) 
		{
			m_globalcommandname = globalcommandname;
		}
		/// <summary>
		/// Default constructor
		/// </summary>
		public CommandEventArgs()
		{
		}

		/// <summary>
		/// Global command name
		/// </summary>
		public String GlobalCommandName
		{
			get
			{
				return m_globalcommandname;
			}
		}

	}

	/// <summary>
	/// LispWillStart event arguments
	/// </summary>
	public sealed class LispWillStartEventArgs : EventArgs 
	{
		/// <summary>
		/// Holds the text passed at construction, which FirstLine returns unchanged.
		/// </summary>
		private String m_firstline;
		internal LispWillStartEventArgs(String firstline)
		{
			m_firstline = firstline;
		}

		/// <summary>
		/// Return the first line of input Lisp code
		/// </summary>
		public String FirstLine
		{
			get
			{
				return m_firstline;
			}
		}
	};

	/// <summary>
	/// UnknownCommand event arguments
	/// </summary>
	public sealed class UnknownCommandEventArgs : EventArgs
	{
		/// <summary>
		/// Set once by the internal constructor; handlers of UnknownCommand read it through
		/// GlobalCommandName.
		/// </summary>
		private String m_globalcommandname;

		internal UnknownCommandEventArgs(String globalcommandname)
		{
			m_globalcommandname = globalcommandname;
		}

		/// <summary>
		/// Gets the unrecognized command with its globalized name.
		/// </summary>
		public String GlobalCommandName
		{
			get
			{
				return m_globalcommandname;
			}
		}
	}
}
