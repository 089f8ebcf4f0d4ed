/*
 * Wraps a native graphics manager pointer and exposes four events on it. The first handler added
 * to an event calls reactorAddRef with that event's flag. Removing the last handler calls
 * reactorRelease with the same flag. reactorAddRef creates one native reactor, bound to this
 * manager, the first time it is needed and then sets the flag on it. The view methods pass a
 * native view pointer, or null, to module functions, and their boolean results go through
 * Interop.CheckBoolean. DeleteUnmanagedObject is empty, and GetGsModel and DisplaySize return
 * fixed values.
 */
using System;
using System.Drawing;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.GraphicsSystem {
	// CLASS EvnoTec::ZwCAD::GraphicsSystem::Manager

	[Wrapper ("AcGsManager")]
	unsafe public partial class Manager : DisposableWrapper {

        #region private members		

        /// <summary>
        /// Null until the first subscription to any event. All four events share this one reactor.
        /// </summary>
        internal CGsReactorImpl* m_gsReactor;

        /// <summary>
        /// A null field means the event has no handlers, and each accessor uses that state to
        /// decide when to add or release its flag.
        /// </summary>
        internal ConfigWasModifiedEventHandler m_configWasModifiedEvent = null;
        internal GsToBeUnloadedEventHandler m_gsToBeUnloadedEvent = null;
        internal ViewToBeDestroyedEventHandler m_viewToBeDestroyedEvent = null;
        internal ViewWasCreatedEventHandler m_viewWasCreatedEvent = null;

        public event ConfigWasModifiedEventHandler ConfigWasModified
        {
            // The check comes before the add, so only the change from no handlers to one calls
            // reactorAddRef(8).
            add
            {
                if (m_configWasModifiedEvent == null)
                    this.reactorAddRef(8);
                m_configWasModifiedEvent += value;
            }

            // The remove comes before the check, so reactorRelease(8) runs once the list becomes
            // empty. It also runs if the list was already empty.
            remove
            {
                m_configWasModifiedEvent -= value;
                if (m_configWasModifiedEvent == null)
                    this.reactorRelease(8);
            }
        }

        /// <summary>
        /// Same add and release pattern as ConfigWasModified, using flag 4.
        /// </summary>
        public event GsToBeUnloadedEventHandler GsToBeUnloaded
        {
            add
            {
                if (m_gsToBeUnloadedEvent == null)
                    this.reactorAddRef(4);
                m_gsToBeUnloadedEvent += value;
            }

            remove
            {
                m_gsToBeUnloadedEvent -= value;
                if (m_gsToBeUnloadedEvent == null)
                    this.reactorRelease(4);
            }
        }

        /// <summary>
        /// Same pattern, using flag 2.
        /// </summary>
        public event ViewToBeDestroyedEventHandler ViewToBeDestroyed
        {
            add
            {
                if (m_viewToBeDestroyedEvent == null)
                    this.reactorAddRef(2);
                m_viewToBeDestroyedEvent += value;
            }

            remove
            {
                m_viewToBeDestroyedEvent -= value;
                if (m_viewToBeDestroyedEvent == null)
                    this.reactorRelease(2);
            }
        }

        /// <summary>
        /// Same pattern, using flag 1.
        /// </summary>
        public event ViewWasCreatedEventHandler ViewWasCreated
        {
            add
            {
                if (m_viewWasCreatedEvent == null)
                    this.reactorAddRef(1);
                m_viewWasCreatedEvent += value;
            }

            remove
            {
                m_viewWasCreatedEvent -= value;
                if (m_viewWasCreatedEvent == null)
                    this.reactorRelease(1);
            }
        }

        /// <summary>
        /// Reinterprets the wrapped handle as a ZcGsManager pointer.
        /// </summary>
        internal ZcGsManager* GetImpObj() {
            return (ZcGsManager*)UnmanagedObject.ToPointer();
        }

        #endregion


        #region Constructors and Destructor

        /// <summary>
        /// Passes false as the second base argument.
        /// </summary>
        protected internal Manager(System.IntPtr unmanagedPointer) : 
            base(unmanagedPointer, false)  
        {
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// The constructed flag makes Module1.delete free the 16-byte block if Module1.jev throws,
        /// leaving m_gsReactor null. Later calls skip creation and only set the flag.
        /// </summary>
        internal void reactorAddRef(int flag)
        {
            if (m_gsReactor == null)
            {
                CGsReactorImpl* memory = (CGsReactorImpl*)Module1.@new(16u);
                bool constructed = false;
                CGsReactorImpl* reactor;
                try
                {
                    reactor = memory != null ? Module1.jev(memory, this) : null;
                    constructed = true;
                }
                finally
                {
                    if (!constructed)
                        Module1.delete((void*)memory);
                }
                m_gsReactor = reactor;
            }
            Module1.SetFlag(m_gsReactor, flag);
        }

        /// <summary>
        /// The sender is always this manager. Nothing is raised when no handler is attached.
        /// </summary>
        internal void FireConfigWasModified(EventArgs e)
        {
            if (m_configWasModifiedEvent != null)
                m_configWasModifiedEvent(this, e);
        }

        internal void FireGsToBeUnloaded(EventArgs e)
        {
            if (m_gsToBeUnloadedEvent != null)
                m_gsToBeUnloadedEvent(this, e);
        }

        internal void FireViewToBeDestroyed(ViewEventArgs e)
        {
            if (m_viewToBeDestroyedEvent != null)
                m_viewToBeDestroyedEvent(this, e);
        }

        internal void FireViewWasCreated(ViewEventArgs e)
        {
            if (m_viewWasCreatedEvent != null)
                m_viewWasCreatedEvent(this, e);
        }


        /// <summary>
        /// Returns null for every argument.
        /// </summary>
        public Model GetGsModel(TransientDrawingMode mode, int subDrawingMode, 
                                int viewportNumber) {
            return null;
        }

        /// <summary>
        /// When the native lookup returns null, so does this method. Otherwise the pointer is
        /// wrapped through View.Create(ptr, false, true).
        /// </summary>
        public View GetGsView(int viewportNumber, bool createIfNone) {
            ZcGsView* zcgsView = Module1.zcgsGetGsView(viewportNumber, createIfNone);
            if (zcgsView == null)
            {
                return null;
            }
            
            IntPtr ptr = new IntPtr(zcgsView);
            return View.Create(ptr, false, true);
        }

        /// <summary>
        /// A null view sends a null pointer to the native call.
        /// </summary>
        public void SetViewFromViewport(View view, int viewportNumber)
        {
            ZcGsView* zcView = null;
            if (view != null)
                zcView = (ZcGsView*)view.UnmanagedObject.ToPointer();

            Interop.CheckBoolean(Module1.zcgsGetViewParameters(viewportNumber, zcView));            
        }

        public void SetViewportFromView(int viewportNumber, View view,
            bool regenRequired, bool rescaleRequired, bool syncRequired)
        {
            ZcGsView* zcView = null;
            if (view != null)
                zcView = (ZcGsView*)view.UnmanagedObject.ToPointer();

            Interop.CheckBoolean(Module1.zcgsSetViewParameters(viewportNumber, zcView,
                regenRequired, rescaleRequired, syncRequired));            
        }

        /// <summary>
        /// Calls the full overload with all three flags false.
        /// </summary>
        public void SetViewportFromView(int viewportNumber, View view)
        {
            SetViewportFromView(viewportNumber, view, false, false, false);
        }

        /// <summary>
        /// Empty, so disposing this wrapper frees no native object.
        /// </summary>
        protected override void DeleteUnmanagedObject() {			
        }

        /// <summary>
        /// Always reports a size of 0 by 0.
        /// </summary>
        public Size DisplaySize {
            get {
                Size returnValue  = new Size(0,0);
                
                return returnValue;
            }
        }        

        #endregion
    }
}
