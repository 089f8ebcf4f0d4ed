using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Security.Permissions;
using System.Security;
using EvnoTec.ZaldeLix.ApplicationServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Runtime;
using System.ComponentModel;

using System;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
	#region Enumeration DocumentLockMode
	/// <summary>
	/// Enumeration representing document lock modes.
	/// </summary>
	public enum DocumentLockMode
	{
		/// <summary>
		/// A lock mode that is not covered by other enumerations.
		/// </summary>
		Unknown = -1,
		/// <summary>
		/// An unlocked lock mode.
		/// </summary>
		None,
		/// <summary>
		/// A lock for command processing.
		/// </summary>
		ProtectedAutoWrite,
		/// <summary>
		/// Values are positional after Unknown = -1, so None is 0, ProtectedAutoWrite 1 and
		/// AutoWrite 2. The reactor casts native modes directly, so this order must match the
		/// native enum.
		/// </summary>
		AutoWrite,
		/// <summary>
		/// A lock for command processing in a non-modal add-in.
		/// </summary>
		ProtectedAutoRead,
		/// <summary>
		/// ProtectedAutoRead is 3 and AutoRead 4; inserting a member would shift every later value
		/// and break the cast.
		/// </summary>
		AutoRead,
		/// <summary>
		/// Protected overrule and LockDocument on a different doc as the current one.
		/// </summary>
		PA_OLDAC
	}
	#endregion

	#region Class DocumentLockModeWillChangeEventArgs
	/// <summary>
	/// Class representing the event data for a DocumentLockModeWillChange event.
	/// </summary>
	public partial class DocumentLockModeWillChangeEventArgs : EventArgs
	{
		/// <summary>
		/// Constructs a new DocumentLockModeWillChangeEventArgs object.
		/// </summary>
		/// <param name="currentMode">
		/// The current lock mode.
		/// </param>
		/// <param name="requestedMode">
		/// The lock mode that has been requested.
		/// </param>
		/// <param name="desiredMode">
		/// The lock mode that will be requested if the corresponding event is Vetoed.
		/// </param>
		/// <param name="document">
		/// The Document for the event.
		/// </param>
		/// <param name="commandName">
		/// The name of the command.
		/// </param>
		public DocumentLockModeWillChangeEventArgs(DocumentLockMode currentMode, DocumentLockMode requestedMode, DocumentLockMode desiredMode, Document document, string commandName)
		{
		}
	} 
	#endregion

	#region Class DocumentLockModeChangeVetoedEventArgs
	/// <summary>
	/// Class representing the event data for a DocumentLockModeChangeVetoed event.
	/// </summary> 
	public partial class DocumentLockModeChangeVetoedEventArgs : EventArgs
	{
		/// <summary>
		/// Constructs a new DocumentLockModeChangeVetoedEventArgs object.
		/// </summary>
		/// <param name="document">
		/// The Document for the event.
		/// </param>
		public DocumentLockModeChangeVetoedEventArgs(string commandName, Document document)
		{
		}

		/// <summary>
		/// Property denoting the name of the command that the lock status is changing for.
		/// </summary>
		public string GlobalCommandName
		{
			// Always null here; the commandName passed to the constructor is not stored.
			get
			{
				return null;
			}
		}

		/// <summary>
		/// The Document for the event.
		/// </summary>

		new public Document Document
		{
			get
			{
				// Always null here; the document argument is not stored.
				return null;
			}
		}

		/// <summary>
		/// Property denoting whether it is a GlobalCommand that is changing the DocumentLockMode.
		/// This comes from the same condition that a command's GlobalCommand flag is set to true.
		/// </summary>
		public bool GlobalCommand
		{
			get
			{
				// Always false here.
				return false;
			}
		}
	} 
	#endregion

	#region Class DocumentLockModeChangedEventArgs

	/// <summary>
	/// Class representing the event data for a DocumentLockModeChanged event.
	/// </summary>
	public partial class DocumentLockModeChangedEventArgs : EventArgs
	{
		/// <summary>
		/// The constructor for the DocumentLockModeChangedEventArgs object.
		/// </summary>
		/// <param name="previousMode">
		/// The lock mode prior to the change.
		/// </param>
		/// <param name="currentMode">
		/// The lock mode after the change.
		/// </param>
		/// <param name="desiredMode">
		/// The lock mode that will be requested after the change.
		/// </param>
		/// <param name="document">
		/// The Document for the event.
		/// </param>
		/// <param name="commandName">
		/// The name of the command that the lock mode is changing for.
		/// </param>
		public DocumentLockModeChangedEventArgs(DocumentLockMode previousMode, DocumentLockMode currentMode, DocumentLockMode desiredMode, Document document, string commandName)
		{
		}

		/// <summary>
		/// The current lock mode for the document.
		/// </summary>
		public DocumentLockMode CurrentMode
		{
			get
			{
				// Always reports AutoRead here, whatever the constructor received.
				return DocumentLockMode.AutoRead;
			}
		}

		/// <summary>
		/// The previous lock mode for the document.
		/// </summary>
		public DocumentLockMode PreviousMode
		{
			get
			{
				// Always reports AutoRead here, whatever the constructor received.
				return DocumentLockMode.AutoRead;
			}
		}

		/// <summary>
		/// Allows the application to prevent the lock change from occuring.
		/// </summary>
		public bool Veto()
		{
			// Always returns false and records nothing here, so IsVetoed stays false.
			return false;
		}

		/// <summary>
		/// The property denoting if the document lock mode change is being vetoed.
		/// </summary>
		public bool IsVetoed
		{
			get
			{
				// Always false here, so the reactor's veto branch is never taken.
				return false;
			}
		}
	} 
	#endregion

	#region Class DocumentCollectionEventArgs
	/// <summary>
	/// Class that represents the document collection event data.
	/// </summary>
	public class DocumentCollectionEventArgs : EventArgs
	{
		/// <summary>
		/// Constructs a new DocumentCollectionEventArgs from the given Document.
		/// </summary>
		/// <param name="doc">
		/// The Document that will be associated with the event.
		/// </param>
		public DocumentCollectionEventArgs(Document doc)
		{
		}

		/// <summary>
		/// The Document associated with this event.
		/// </summary>
		public Document Document
		{
			get
			{
				// Always null here; the constructor argument is not stored.
				return null;
			}
		}
	} 
	#endregion

	#region Class DocumentDestroyedEventArgs
	/// <summary>
	/// Class that represents the event data is associated with a DocumentDestroyed event.
	/// </summary>
	public class DocumentDestroyedEventArgs : EventArgs
	{
		/// <summary>
		/// Constructs a DocumentDestroyedEventArgs object.
		/// </summary>
		/// <param name="fileName">
		/// The name of the file referenced by the Document associated with the event.
		/// </param>
		public DocumentDestroyedEventArgs(string fileName)
		{
		}

		/// <summary>
		/// The name of the file referenced by the Document associated with the event.
		/// </summary>
		public string FileName
		{
			get
			{
				// Always null here; the constructor argument is not stored.
				return null;
			}
		}
	} 
	#endregion

	#region Class DocumentActivationChangedEventArgs
	/// <summary>
	/// Class that represents the data associated with the DocumentActivationChanged event.
	/// </summary>
	public class DocumentActivationChangedEventArgs : EventArgs
	{
		/// <summary>
		/// Constructs a new DocumentActivationChangedEventArgs.
		/// </summary>
		/// <param name="activation">
		/// True if the Document receiving the event became the current Document.
		/// False if it is losing the status as the current document.
		/// </param>
		public DocumentActivationChangedEventArgs(bool activation)
		{
		}

		/// <summary>
		/// True if the Document receiving the event became the current Document.
		/// False if it is losing the status as the current document.
		/// </summary>
		public bool Activation
		{
			get
			{
				// Always false here; the constructor argument is not stored.
				return false;
			}
		}
	} 
	#endregion

	#region Class DocumentCollection
	/// <summary>
	/// Class wrapping the AcApDocumentManager and its collection-related members and events.
	/// This class has methods used to manage Documents in a .NET application. No public
	/// constructor is supplied. Use the Application property from the Document object to obtain
	/// an existing DocumentCollection object.
	/// </summary>
	public partial class DocumentCollection : DisposableWrapper
	{
		/// <summary>
		/// The ElementAtOrDefault method returns the Document at index.
		/// If index is out of range, default(Document) is returned.
		/// </summary>
		public Document ElementAtOrDefault(int index)
		{
			// Always null here, which is also the documented result for an out-of-range index.
			return null;
		}

		/// <summary>
		/// Creates a new document using the default name.
		/// </summary>
		public Document Add()
		{
			// Always null here.
			return null;
		}

		/// <summary>
		/// Creates a new document using the specified template file. To create an empty document, specify a null value or String::Empty for the template name.
		/// </summary>
		/// <param name="template">
		/// Template from which to create the new document.
		/// </param>
		public Document Add(String template)
		{
			// Always null here for any template.
			return null;
		}

		/// <summary>
		/// Creates a new document from the specified template and with the specified command object. To create an empty document, specify a null value or String::Empty for the template name.
		/// </summary>
		/// <param name="template">
		/// Template from which to create the new document.
		/// </param>
		/// <param name="createCommandObject">
		/// Create the zcCommand object used by the Document. If set to true, the command object is created. If it is set to false, it is not.
		/// </param>
		public Document Add(String template, bool createCommandObject)
		{
			// Always null here for any arguments.
			return null;
		}

		/// <summary>
		/// <para>Wrapper around AcApDocumentManager::activeDocument().</para>
		/// <para>Returns a Document that is the active Document.</para>
		/// </summary>
		public Document MdiActiveDocument
		{
			get
			{
				// The host's current drawing (the stand-in's drawing model).
				return new Document(CadHost.Drawing.Current);
			}

			// Assignment is accepted and ignored.
			set
			{
			}
		}

		/// <summary>
		/// <para>Wrapper around AcApDocumentManager::documentCount().</para>
		/// <para>Returns the number of open Documents.</para>
		/// </summary>
		public int Count
		{
			get
			{
				// Always zero, matching an enumerator that yields nothing.
				return 0;
			}
		}

		/// <summary>
		/// Allows iteration of all Documents in the collection.
		/// </summary>
		public IEnumerator<Document> GetEnumerator()
		{
			// Yields nothing, so foreach finishes at once.
			yield break;
		}

		/// <summary>
		/// <para>Wrapper around AcApDocumentManager::documentAt(int index).</para>
		/// <para>Indexer for this collection.</para>
		/// </summary>
		///
		public Document this[int index]
		{
			get
			{
				// Always null for any index; no range check throws.
				return null;
			}
		}

		/// <summary>
		/// <para>Wrapper around AcApDocumentManager::getDocument(const char* name) and AcApDocumentManager::getDocument(const ACHAR* name).</para>
		/// <para>Indexer for this collection that returns a Document that matches the .</para>
		/// </summary>
		///
		public Document this[String name]
		{
			get
			{
				// Always null for any name, including null.
				return null;
			}
		}

		#region DocumentToBeDestroyed
		/// <summary>
		/// <para>Wrapper around AcApDocManagerReactor::documentToBeDestroyed(AcApDocument*.</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentToBeDestroyed
		{
			// Subscription is accepted but not stored, so handlers are never called through this
			// event.
			add
			{
			}

			// Removal is a no-op, so removing an unknown handler cannot fail.
			remove
			{
			}
		}
		#endregion

		#region DocumentDestroyed
		/// <summary>
		/// <para>Wrapper around AcApDocManagerReactor::documentDestroyed(const char* fileName).</para>
		/// </summary>
		public event DocumentDestroyedEventHandler DocumentDestroyed
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentCreateStarted
		/// <summary>
		/// <para>Wrapper around AcApDocManagerReactor::documentCreateStarted(AcApDocument*.</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentCreateStarted
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentCreated
		/// <summary>
		/// <para>Wrapper around AcApDocManagerReactor::documentCreated(AcApDocument*</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentCreated
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentCreateCanceled
		/// <summary>
		/// <para>Wrapper around AcApDocManagerReactor::documentCreateCanceled(AcApDocument*).</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentCreateCanceled
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentLockModeWillChange
		/// <summary>
		/// <para>Wrapper around documentLockModeWillChange(AcApDocument* pDoc, AcAp::DocLockMode myCurrentMode, AcAp::DocLockMode myNewMode,</para>
		/// <para> AcAp::DocLockMode currentMode, const ACHAR *pGlobalCmdName).</para>
		/// </summary>
		public event DocumentLockModeWillChangeEventHandler DocumentLockModeWillChange
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentLockModeChangeVetoed
		/// <summary>
		/// <para>Wrapper around documentLockModeChangeVetoed(AcApDocument* pDoc, const ACHAR* pGlobalCmdName).</para>
		/// </summary>
		public event DocumentLockModeChangeVetoedEventHandler DocumentLockModeChangeVetoed
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentLockModeChanged
		/// <summary>
		/// <para>Wrapper around documentLockModeChanged(AcApDocument* pDoc, AcAp::DocLockMode myPreviousMode, AcAp::DocLockMode myCurrentMode, </para>
		/// <para>AcAp::DocLockMode currentMode, const ACHAR *pGlobalCmdName).</para>
		/// </summary>
		public event DocumentLockModeChangedEventHandler DocumentLockModeChanged
		{
			// Handlers are not stored; a handler meant to veto through this event has no effect.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentBecameCurrent
		/// <summary>
		/// <para>Wrapper around documentBecameCurrent(AcApDocument* pDocMadeCurrent).</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentBecameCurrent
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentToBeActivated
		/// <summary>
		/// <para>Wrapper around documentToBeActivated(AcApDocument* pActivatingDoc).</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentToBeActivated
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentToBeDeactivated
		/// <summary>
		/// <para>Wrapper around documentToBeDeactivated(AcApDocument* pDeActivatedDoc).</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentToBeDeactivated
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentActivationChanged
		/// <summary>
		/// <para>Wrapper around documentActivationChanged(Adesk::Boolean bActivation).</para>
		/// </summary>
		public event DocumentActivationChangedEventHandler DocumentActivationChanged
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion

		#region DocumentActivated
		/// <summary>
		/// <para>Wrapper around documentActivated(AcApDocument* pActivatedDoc).</para>
		/// </summary>
		public event DocumentCollectionEventHandler DocumentActivated
		{
			// Handlers are not stored.
			add
			{
			}

			remove
			{
			}
		}
		#endregion
	} 
	#endregion

#if HOST_NATIVE_CORE // the reactor of the host's native document manager
	#region Class CDocCollReactorImpl
	internal partial class CDocCollReactorImpl : ZcApDocManagerReactor
	{
		/// <summary>
		/// One bit per event, so each reactor callback can check its own bit; values must stay
		/// distinct powers of two or events would fire for each other.
		/// </summary>
		private const int LockModeChangedFlag = 1;
		private const int LockModeWillChangeFlag = 2;
		private const int LockModeChangeVetoedFlag = 4;
		private const int DestroyedFlag = 8;
		private const int CreateStartedFlag = 16;
		private const int CreatedFlag = 32;
		private const int ToBeDestroyedFlag = 64;
		private const int CreateCanceledFlag = 128;
		private const int BecameCurrentFlag = 256;
		private const int ToBeActivatedFlag = 512;
		private const int ToBeDeactivatedFlag = 1024;
		private const int ActivationChangedFlag = 2048;
		private const int ActivatedFlag = 4096;

		private DocumentCollection _parentCollection;
		/// <summary>
		/// Bitmask of events that currently have subscribers; zero means none.
		/// </summary>
		private int _reactorFlags;

		internal CDocCollReactorImpl(DocumentCollection parent)
		{
			_parentCollection = parent;
		}

		/// <summary>
		/// Or-ing in a bit is idempotent, so subscribing twice to one event sets the same bit.
		/// </summary>
		internal void AddReactorFlag(int flag)
		{
			_reactorFlags |= flag;
		}

		/// <summary>
		/// Clears the bit for every handler of that event at once. Returns true when no event
		/// remains, so the caller can detach the reactor.
		/// </summary>
		internal bool RemoveReactorFlag(int flag)
		{
			_reactorFlags &= ~flag;
			return _reactorFlags == 0;
		}

		#region ZcApDocManagerReactor members
		#pragma warning disable 108
		public unsafe override void documentCreateStarted(ZcApDocument* pDocCreating)
		{
			// Both checks are needed: without a parent there is nowhere to fire, and without the
			// bit the args would be built for an unsubscribed event.
			if (_parentCollection != null && (_reactorFlags & CreateStartedFlag) == CreateStartedFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pDocCreating));
				_parentCollection.FireDocumentCreateStarted(e);
			}
		}

		public unsafe override void documentCreated(ZcApDocument* pDocCreating)
		{
			if (_parentCollection != null && (_reactorFlags & CreatedFlag) == CreatedFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pDocCreating));
				_parentCollection.FireDocumentCreated(e);
			}
		}

		public unsafe override void documentToBeDestroyed(ZcApDocument* pDocToDestroy)
		{
			if (_parentCollection != null && (_reactorFlags & ToBeDestroyedFlag) == ToBeDestroyedFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pDocToDestroy));
				_parentCollection.FireDocumentToBeDestroyed(e);
			}
			// Runs even when no event is fired, so it is not gated by the subscription flag.
			nqc(pDocToDestroy);
		}

		public unsafe override void documentDestroyed(char* fileName)
		{
			if (_parentCollection != null && (_reactorFlags & DestroyedFlag) == DestroyedFlag)
			{
				// Copies the native file name into a managed string; a null pointer here would
				// fault.
				DocumentDestroyedEventArgs e = new DocumentDestroyedEventArgs(new string(fileName));
				_parentCollection.FireDocumentDestroyed(e);
			}
		}

		public unsafe override void documentCreateCanceled(ZcApDocument* pDocCreateCancelled)
		{
			if (_parentCollection != null && (_reactorFlags & CreateCanceledFlag) == CreateCanceledFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pDocCreateCancelled));
				_parentCollection.FireDocumentCreationCanceled(e);
			}
		}

		public unsafe override void documentLockModeWillChange(ZcApDocument* pDoc, ZcAp.DocLockMode myCurrentMode, ZcAp.DocLockMode myNewMode,
			ZcAp.DocLockMode currentMode, char* pGlobalCmdName)
		{
			if (_parentCollection != null && (_reactorFlags & LockModeWillChangeFlag) == LockModeWillChangeFlag)
			{
				// Casts native modes straight to DocumentLockMode, relying on both enums having
				// the same numbering.
				DocumentLockModeWillChangeEventArgs e = new DocumentLockModeWillChangeEventArgs((DocumentLockMode)myCurrentMode, (DocumentLockMode)myNewMode, (DocumentLockMode)currentMode, Document.Create(pDoc), new string(pGlobalCmdName));
				_parentCollection.FireDocumentLockModeWillChange(e);
			}
		}

		public unsafe override void documentLockModeChangeVetoed(ZcApDocument* pDoc, char* pGlobalCmdName)
		{
			if (_parentCollection != null && (_reactorFlags & LockModeChangeVetoedFlag) == LockModeChangeVetoedFlag)
			{
				// Note the argument order: command name first, then document.
				DocumentLockModeChangeVetoedEventArgs e = new DocumentLockModeChangeVetoedEventArgs(new string(pGlobalCmdName), Document.Create(pDoc));
				_parentCollection.FireDocumentLockModeChangeVetoed(e);
			}
		}

		public unsafe override void documentLockModeChanged(ZcApDocument* pDoc, ZcAp.DocLockMode myPreviousMode, ZcAp.DocLockMode myCurrentMode,
			ZcAp.DocLockMode currentMode, char* pGlobalCmdName)
		{
			if (_parentCollection != null && (_reactorFlags & LockModeChangedFlag) == LockModeChangedFlag)
			{
				DocumentLockModeChangedEventArgs e = new DocumentLockModeChangedEventArgs((DocumentLockMode)myPreviousMode, (DocumentLockMode)myCurrentMode, (DocumentLockMode)currentMode, Document.Create(pDoc), new string(pGlobalCmdName));
				_parentCollection.FireDocumentLockModeChanged(e);
				// The veto is read after all handlers ran, so any one handler vetoing is enough to
				// call veto().
				if (e.IsVetoed)
				{
					veto();
				}
			}
		}

		public unsafe override void documentBecameCurrent(ZcApDocument* pDocMadeCurrent)
		{
			if (_parentCollection != null && (_reactorFlags & BecameCurrentFlag) == BecameCurrentFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pDocMadeCurrent));
				_parentCollection.FireDocumentBecameCurrent(e);
			}
		}

		public unsafe override void documentToBeActivated(ZcApDocument* pActivatingDoc)
		{
			if (_parentCollection != null && (_reactorFlags & ToBeActivatedFlag) == ToBeActivatedFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pActivatingDoc));
				_parentCollection.FireDocumentToBeActivated(e);
			}
		}

		public unsafe override void documentToBeDeactivated(ZcApDocument* pDeActivatedDoc)
		{
			if (_parentCollection != null && (_reactorFlags & ToBeDeactivatedFlag) == ToBeDeactivatedFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pDeActivatedDoc));
				_parentCollection.FireDocumentToBeDeactivated(e);
			}
		}

		/// <summary>
		/// Carries only a flag and no document, so no wrapper is created.
		/// </summary>
		public unsafe override void documentActivationChanged(bool bActivation)
		{
			if (_parentCollection != null && (_reactorFlags & ActivationChangedFlag) == ActivationChangedFlag)
			{
				DocumentActivationChangedEventArgs e = new DocumentActivationChangedEventArgs(bActivation);
				_parentCollection.FireDocumentActivationChanged(e);
			}
		}

		public unsafe override void documentActivated(ZcApDocument* pActivatedDoc)
		{
			if (_parentCollection != null && (_reactorFlags & ActivatedFlag) == ActivatedFlag)
			{
				DocumentCollectionEventArgs e = new DocumentCollectionEventArgs(Document.Create(pActivatedDoc));
				_parentCollection.FireDocumentActivated(e);
			}
		}
		#endregion
	}
	#pragma warning restore 108
	#endregion
#endif

	#region Class Document
	/// <summary>
	/// <para>This class is a wrapper around the ZcApDocument class that represents Documents.</para>
	/// </summary>
	///
	public partial class Document : IDisposable
	{
		#region Constructors
#if HOST_NATIVE_CORE // a wrapper of the host's native document
		/// <summary>
		/// Constructs a new Document object for the given native ZcApDocument object.
		/// </summary>
		/// <param name="pDoc">
		/// Native ZcApDocument object
		/// </param>
		[SecuritySafeCritical]
		[DebuggerStepThrough]
		public static unsafe Document Create(ZcApDocument* pDoc)
		{
			// Always null here, so every event args built by the reactor carries a null Document.
			return null;
		}
#endif

		/// <summary>
		/// <para>Wrapper around AcApDocument::AcApDocument(zcdbHostApplicationServices *pDb,bool createViewport, bool userInput).</para>
		/// </summary>
		public Document(Database db, bool createViewport, bool userInput)
		{
		}
		#endregion

		#region Methods
#if HOST_NATIVE_CORE // the host's native document
		#region UnmanagedObject
		/// <summary>
		/// <para>Returns the native ZcApDocument object for this Document.</para>
		/// </summary>
		[CLSCompliant(false)]
		public unsafe ZcApDocument* UnmanagedObject
		{
			[SecuritySafeCritical]
			[DebuggerStepThrough]
			 get
			{
				// Always null here.
				return null;
			}
		}
		#endregion
#endif
		#region Status
		/// <summary>
		/// <para>Wrapper around isActive() or isNamedObjsDictLocked().</para>
		/// </summary>
		public string Status
		{
			get
			{
				// Always null here.
				return null;
			}
		}
		#endregion

		#region Database
		/// <summary>
		/// <para>Wrapper around getZcDbHostAppProject()-&gt;workingDatabase().</para>
		/// </summary>
		public Database Database
		{
			get
			{
				// Always null here.
				return null;
			}
		}
		#endregion

		#region DocumentGid
		/// <summary>
		/// <para>Wrapper around getDocid().</para>
		/// </summary>
		public int DocumentGid
		{
			get
			{
				// Always zero here.
				return 0;
			}
		}
		#endregion
		#region OpenNamedObjectsDictionary
		/// <summary>
		/// <para>Wrapper around openNamedObjsDict().</para>
		/// </summary>
		public DBDictionary OpenNamedObjectsDictionary()
		{
			// Always null here.
			return null;
		}
		#endregion

		#endregion
	}
	#endregion

	#region Class LockDocumentObject
	/// <summary>
	/// <para>This class is a wrapper around the ZcApDocLockSwitch class that provides the 
	/// ability to lock a Document for reading or writing. If you use it inside using(){} 
	/// block then locking is done by C++ object creation and unlock by destructor.</para>
	/// <para>Members that Lock the Document mostly throw an exception
	/// if the lock has been acquired by another thread. This is relevant
	/// when multiple application threads are active. It is the responsibility of the application
	/// to avoid locking documents inappropriately.</para>
	/// </summary>
	[UnmanagedName("ZcApDocLockSwitch")]
	public class LockDocumentObject : DisposableWrapper
	{
		#region Constructors
		/// <summary>
		/// Internal constructor used to create new wrappers. Not intended for direct use from
		/// both native and .NET code.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public LockDocumentObject(System.IntPtr unmanagedPointer, bool autoDelete) :
			base (unmanagedPointer, autoDelete)
		{
		}

		/// <summary>
		/// <para>Wrapper around ZcApDocLockSwitch::ZcApDocLockSwitch(AcApDocument* doc).</para>
		/// </summary>
		public LockDocumentObject(Document doc)
		{
		}
		#endregion
	} 
	#endregion
}
