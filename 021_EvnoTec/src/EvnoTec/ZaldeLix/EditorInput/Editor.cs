/*
 * Wraps one document's command-line input: prompt methods build an options object, then either
 * pass it to DoPrompt and cast the general result to the specific result type, or let the options
 * object run itself through DoIt. Every event is backed by a private multicast delegate field.
 * Subscriptions are mirrored into a single native input-context reactor: the first handler on an
 * event adds that event's bit flag, and removing the last handler removes it. The reactor is built
 * on first need and destroyed when native removal returns true or when cleanUp runs. The internal
 * Fire methods invoke the stored delegates with this editor as sender.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using Runtime;
  using System;
  using ApplicationServices;
  using System.Windows;
  using System.Windows.Forms;
  using Geometry;
  using EvnoTec.ZaldeLix.DatabaseServices;
  [Wrapper("AcEditor")]
  public sealed partial class Editor : MarshalByRefObject
  {
    /// <summary>
    /// Native reactor shared by every event flag on this editor. It stays null until
    /// addInputContextEvent first needs it, and it returns to null whenever removeInputContextEvent
    /// or cleanUp destroys it.
    /// </summary>
    private unsafe ZcMgInputContextReactor* m_contextReactor;
    /// <summary>
    /// Native pointers that cleanUp releases through Interop.delete.
    /// </summary>
    private unsafe ZcMgPointFilter* m_pointFilter;
    private unsafe ZcMgPointMonitor* m_pointMonitor;
    /// <summary>
    /// The document this editor belongs to, fixed at construction and returned by the Document
    /// property.
    /// </summary>
    private Document m_doc;
    /// <summary>
    /// Backing multicast delegates for the events below. Each stays null while its event has no
    /// handlers. The accessors test that null to decide when to register or unregister the matching
    /// native flag.
    /// </summary>
    private EventHandler m_pEnteringQuiescentStateEvent;
    private EventHandler m_pLeavingQuiescentStateEvent;
    private PromptDoubleResultEventHandler m_pPromptedForAngleEvent;
    private PromptPointResultEventHandler m_pPromptedForCornerEvent;
    private PromptDoubleResultEventHandler m_pPromptedForDistanceEvent;
    private PromptDoubleResultEventHandler m_pPromptedForDoubleEvent;
    private PromptEntityResultEventHandler m_pPromptedForEntityEvent;
    private PromptIntegerResultEventHandler m_pPromptedForIntegerEvent;
    private PromptStringResultEventHandler m_pPromptedForKeywordEvent;
    private PromptNestedEntityResultEventHandler m_pPromptedForNestedEntityEvent;
    private PromptPointResultEventHandler m_pPromptedForPointEvent;
    private PromptSelectionResultEventHandler m_pPromptedForSelectionEvent;
    private PromptStringResultEventHandler m_pPromptedForStringEvent;
    private PromptForEntityEndingEventHandler m_pPromptForEntityEndingEvent;
    private PromptForSelectionEndingEventHandler m_pPromptForSelectionEndingEvent;
    private PromptAngleOptionsEventHandler m_pPromptingForAngleEvent;
    private PromptPointOptionsEventHandler m_pPromptingForCornerEvent;
    private PromptDistanceOptionsEventHandler m_pPromptingForDistanceEvent;
    private PromptDoubleOptionsEventHandler m_pPromptingForDoubleEvent;
    private PromptEntityOptionsEventHandler m_pPromptingForEntityEvent;
    private PromptIntegerOptionsEventHandler m_pPromptingForIntegerEvent;
    private PromptKeywordOptionsEventHandler m_pPromptingForKeywordEvent;
    private PromptNestedEntityOptionsEventHandler m_pPromptingForNestedEntityEvent;
    private PromptPointOptionsEventHandler m_pPromptingForPointEvent;
    private PromptSelectionOptionsEventHandler m_pPromptingForSelectionEvent;
    private PromptStringOptionsEventHandler m_pPromptingForStringEvent;
    private SelectionAddedEventHandler m_pSelectionAddedEvent;
    private SelectionRemovedEventHandler m_pSelectionRemovedEvent;
    private DraggingEventHandler m_pDraggingEvent;
    private DraggingEndedEventHandler m_pDraggingEndedEvent;
    private RolloverEventHandler m_pRolloverEvent;

    /// <summary>
    /// Only assembly-internal code creates an editor, one for the Document passed in. No reactor is
    /// built here; that waits for the first event subscription.
    /// </summary>
    internal unsafe Editor(Document doc)
    {
      this.m_doc = doc;
      m_contextReactor = null;
      m_pointFilter = null;
    }

    /// <summary>
    /// Releases the native objects this editor holds. The reactor is destroyed and then freed,
    /// matching the allocate-then-construct order in addInputContextEvent. Its field is cleared so
    /// that a later subscription builds a new reactor instead of reaching freed memory.
    /// </summary>
    internal unsafe void cleanUp()
    {
      Interop.delete(m_pointFilter);
      Interop.delete(m_pointMonitor);
      ZcMgInputContextReactor* reactor = m_contextReactor;
      if (reactor != null)
      {
        Interop.ReactorDestructor(reactor);
        Interop.delete(reactor);
        m_contextReactor = null;
      }
    }

    /// <summary>
    /// Registers one event flag with the shared reactor and creates the reactor on the first call.
    /// Each event passes its own single-bit value. Several values exceed 32 bits (2147483648 is
    /// 2^31, 274877906944 is 2^38), so the parameter is ulong. Example: subscribing to
    /// PromptingForPoint and then PromptedForPoint calls this with 1 and then 2. The first call
    /// builds the reactor; the second only adds flag 2.
    /// </summary>
    private unsafe void addInputContextEvent(ulong flag)
    {
      if (m_contextReactor == null)
      {
        // The raw block is allocated first and then constructed in place by ReactorConstructor,
        // which also receives this Editor as the target for the callbacks. If construction throws,
        // constructed stays false and the finally block frees the unconstructed block, so a failed
        // constructor leaves neither a leak nor a dangling m_contextReactor.
        ZcMgInputContextReactor* pTmpReactor = (ZcMgInputContextReactor*)Interop.@new(12);
        bool constructed = false;
        try
        {
          if (pTmpReactor != null)
          {
            m_contextReactor = Interop.ReactorConstructor(pTmpReactor, this);
            constructed = true;
          }
          else
          {
            // When the allocation yields null, the field stays null and constructed is still set, so
            // the finally block has nothing to free. ReactorAddEvent then receives the null reactor.
            m_contextReactor = null;
            constructed = true;
          }
        }
        finally
        {
          if (!constructed)
            Interop.delete(pTmpReactor);
        }
      }
      // Runs on every call, including the one that just built the reactor, so the flag that
      // triggered construction is registered too.
      Interop.ReactorAddEvent(m_contextReactor, flag);
    }

    /// <summary>
    /// Unregisters one flag. The reactor is torn down only when ReactorRemoveEvent returns true; a
    /// false result leaves it in place for the flags still registered. With no reactor the whole
    /// call does nothing. After a teardown, the next addInputContextEvent constructs a fresh
    /// reactor.
    /// </summary>
    private unsafe void removeInputContextEvent(ulong flag)
    {
      if (m_contextReactor != null && Interop.ReactorRemoveEvent(m_contextReactor, flag))
      {
        ZcMgInputContextReactor* reactor = m_contextReactor;
        if (reactor != null)
        {
          Interop.ReactorDestructor(reactor);
          Interop.delete(reactor);
          m_contextReactor = null;
        }
      }
    }

    /// <summary>
    /// Invokes the Dragging handlers with this editor as sender. A multicast delegate runs its
    /// handlers synchronously in subscription order. An exception from one handler stops the rest
    /// and propagates to whoever called this method.
    /// </summary>
    internal void FireDragging(DraggingEventArgs e)
    {
      if (m_pDraggingEvent != null)
        m_pDraggingEvent(this, e);
    }

    /// <summary>
    /// With no subscribers this is a no-op. That includes the time after the last handler was
    /// removed and flag 536870912 was unregistered.
    /// </summary>
    internal void FireDraggingEnded(DraggingEndedEventArgs e)
    {
      if (m_pDraggingEndedEvent != null)
        m_pDraggingEndedEvent(this, e);
    }

    /// <summary>
    /// Handlers receive the same EventArgs instance the caller passes in; no new one is created
    /// here.
    /// </summary>
    internal void FireEnteringQuiescentState(EventArgs e)
    {
      if (m_pEnteringQuiescentStateEvent != null)
        this.m_pEnteringQuiescentStateEvent(this, e);
    }

    internal void FireLeavingQuiescentState(EventArgs e)
    {
      if (m_pLeavingQuiescentStateEvent != null)
        this.m_pLeavingQuiescentStateEvent(this, e);
    }

    /// <summary>
    /// Angle, distance and double results all use PromptDoubleResultEventArgs. The three Fire
    /// methods differ only in which backing field they read, so calling the wrong one would reach
    /// the wrong subscribers.
    /// </summary>
    internal void FirePromptedForAngle(PromptDoubleResultEventArgs e)
    {
      if (m_pPromptedForAngleEvent != null)
        m_pPromptedForAngleEvent(this, e);
    }

    /// <summary>
    /// Corner and point results share PromptPointResultEventArgs, but this method reaches only the
    /// PromptedForCorner handlers.
    /// </summary>
    internal void FirePromptedForCorner(PromptPointResultEventArgs e)
    {
      if (m_pPromptedForCornerEvent != null)
        m_pPromptedForCornerEvent(this, e);
    }

    internal void FirePromptedForDistance(PromptDoubleResultEventArgs e)
    {
      if (m_pPromptedForDistanceEvent != null)
        m_pPromptedForDistanceEvent(this, e);
    }

    internal void FirePromptedForDouble(PromptDoubleResultEventArgs e)
    {
      if (m_pPromptedForDoubleEvent != null)
        m_pPromptedForDoubleEvent(this, e);
    }

    internal void FirePromptedForEntity(PromptEntityResultEventArgs e)
    {
      if (m_pPromptedForEntityEvent != null)
        m_pPromptedForEntityEvent(this, e);
    }

    internal void FirePromptedForInteger(PromptIntegerResultEventArgs e)
    {
      if (m_pPromptedForIntegerEvent != null)
        m_pPromptedForIntegerEvent(this, e);
    }

    /// <summary>
    /// Keyword results use PromptStringResultEventArgs, the same type as FirePromptedForString, but
    /// they go to the separate keyword handler list.
    /// </summary>
    internal void FirePromptedForKeyword(PromptStringResultEventArgs e)
    {
      if (m_pPromptedForKeywordEvent != null)
        m_pPromptedForKeywordEvent(this, e);
    }

    internal void FirePromptedForNestedEntity(PromptNestedEntityResultEventArgs e)
    {
      if (m_pPromptedForNestedEntityEvent != null)
        m_pPromptedForNestedEntityEvent(this, e);
    }

    internal void FirePromptedForPoint(PromptPointResultEventArgs e)
    {
      if (m_pPromptedForPointEvent != null)
        m_pPromptedForPointEvent(this, e);
    }

    internal void FirePromptedForSelection(PromptSelectionResultEventArgs e)
    {
      if (m_pPromptedForSelectionEvent != null)
        m_pPromptedForSelectionEvent(this, e);
    }

    internal void FirePromptedForString(PromptStringResultEventArgs e)
    {
      if (m_pPromptedForStringEvent != null)
        m_pPromptedForStringEvent(this, e);
    }

    /// <summary>
    /// The two Ending events have their own argument types and backing fields, separate from the
    /// Prompted result events.
    /// </summary>
    internal void FirePromptForEntityEnding(PromptForEntityEndingEventArgs e)
    {
      if (m_pPromptForEntityEndingEvent != null)
        m_pPromptForEntityEndingEvent(this, e);
    }

    internal void FirePromptForSelectionEnding(PromptForSelectionEndingEventArgs e)
    {
      if (m_pPromptForSelectionEndingEvent != null)
        m_pPromptForSelectionEndingEvent(this, e);
    }

    /// <summary>
    /// Prompting events carry an options argument type, while Prompted events carry a result type.
    /// Each Prompting event's native flag is half of its Prompted partner's flag, for example 4 and
    /// 8 for angles.
    /// </summary>
    internal void FirePromptingForAngle(PromptAngleOptionsEventArgs e)
    {
      if (m_pPromptingForAngleEvent != null)
        m_pPromptingForAngleEvent(this, e);
    }

    /// <summary>
    /// Corner and point both use PromptPointOptionsEventArgs, so the caller must choose the
    /// matching Fire method.
    /// </summary>
    internal void FirePromptingForCorner(PromptPointOptionsEventArgs e)
    {
      if (m_pPromptingForCornerEvent != null)
        m_pPromptingForCornerEvent(this, e);
    }

    internal void FirePromptingForDistance(PromptDistanceOptionsEventArgs e)
    {
      if (m_pPromptingForDistanceEvent != null)
        m_pPromptingForDistanceEvent(this, e);
    }

    internal void FirePromptingForDouble(PromptDoubleOptionsEventArgs e)
    {
      if (m_pPromptingForDoubleEvent != null)
        m_pPromptingForDoubleEvent(this, e);
    }

    internal void FirePromptingForEntity(PromptEntityOptionsEventArgs e)
    {
      if (m_pPromptingForEntityEvent != null)
        m_pPromptingForEntityEvent(this, e);
    }

    internal void FirePromptingForInteger(PromptIntegerOptionsEventArgs e)
    {
      if (m_pPromptingForIntegerEvent != null)
        m_pPromptingForIntegerEvent(this, e);
    }

    internal void FirePromptingForKeyword(PromptKeywordOptionsEventArgs e)
    {
      if (m_pPromptingForKeywordEvent != null)
        m_pPromptingForKeywordEvent(this, e);
    }

    internal void FirePromptingForNestedEntity(PromptNestedEntityOptionsEventArgs e)
    {
      if (m_pPromptingForNestedEntityEvent != null)
        m_pPromptingForNestedEntityEvent(this, e);
    }

    internal void FirePromptingForPoint(PromptPointOptionsEventArgs e)
    {
      if (m_pPromptingForPointEvent != null)
        m_pPromptingForPointEvent(this, e);
    }

    internal void FirePromptingForSelection(PromptSelectionOptionsEventArgs e)
    {
      if (m_pPromptingForSelectionEvent != null)
        m_pPromptingForSelectionEvent(this, e);
    }

    internal void FirePromptingForString(PromptStringOptionsEventArgs e)
    {
      if (m_pPromptingForStringEvent != null)
        m_pPromptingForStringEvent(this, e);
    }

    /// <summary>
    /// SelectionAdded and SelectionRemoved are registered under flags 4294967296 and 8589934592,
    /// both beyond the 32-bit range.
    /// </summary>
    internal void FireSelectionAdded(SelectionAddedEventArgs e)
    {
      if (m_pSelectionAddedEvent != null)
        m_pSelectionAddedEvent(this, e);
    }

    internal void FireSelectionRemoved(SelectionRemovedEventArgs e)
    {
      if (m_pSelectionRemovedEvent != null)
        m_pSelectionRemovedEvent(this, e);
    }

    /// <summary>
    /// Rollover handlers are reached only through this method. Its flag, 274877906944, is the
    /// largest value passed to addInputContextEvent.
    /// </summary>
    internal void FireRollover(RolloverEventArgs e)
    {
      if (m_pRolloverEvent != null)
        m_pRolloverEvent(this, e);
    }

    /// <summary>
    /// Packs the selection, message and callback into PromptDragOptions. The options object's DoIt
    /// runs the prompt; DoPrompt is not involved.
    /// </summary>
    public PromptPointResult Drag(SelectionSet selection, string message, DragCallback callback)
    {
      return Drag(new PromptDragOptions(selection, message, callback));
    }

    public PromptPointResult Drag(PromptDragOptions options)
    {
      return options.DoIt();
    }

    /// <summary>
    /// The string-only overloads wrap the message in a new options object whose other settings come
    /// from its constructor, then forward to the options overload.
    /// </summary>
    public PromptDoubleResult GetAngle(string message)
    {
      return this.GetAngle(new PromptAngleOptions(message));
    }

    public PromptDoubleResult GetAngle(PromptAngleOptions options)
    {
      // DoPrompt returns a general PromptResult. The cast narrows it and throws
      // InvalidCastException if the object has another runtime type.
      return ((PromptDoubleResult)(this.DoPrompt(options)));
    }

    /// <summary>
    /// basePoint goes into PromptCornerOptions together with the message.
    /// </summary>
    public PromptPointResult GetCorner(string message, Point3d basePoint)
    {
      return this.GetCorner(new PromptCornerOptions(message, basePoint));
    }

    public PromptPointResult GetCorner(PromptCornerOptions options)
    {
      return ((PromptPointResult)(this.DoPrompt(options)));
    }

    public PromptDoubleResult GetDistance(string message)
    {
      return this.GetDistance(new PromptDistanceOptions(message));
    }

    public PromptDoubleResult GetDistance(PromptDistanceOptions options)
    {
      return ((PromptDoubleResult)(this.DoPrompt(options)));
    }

    public PromptDoubleResult GetDouble(string message)
    {
      return this.GetDouble(new PromptDoubleOptions(message));
    }

    public PromptDoubleResult GetDouble(PromptDoubleOptions options)
    {
      return ((PromptDoubleResult)(this.DoPrompt(options)));
    }

    public PromptEntityResult GetEntity(string message)
    {
      return this.GetEntity(new PromptEntityOptions(message));
    }

    public PromptEntityResult GetEntity(PromptEntityOptions options)
    {
      return ((PromptEntityResult)(this.DoPrompt(options)));
    }

    public PromptIntegerResult GetInteger(string message)
    {
      return this.GetInteger(new PromptIntegerOptions(message));
    }

    public PromptIntegerResult GetInteger(PromptIntegerOptions options)
    {
      return ((PromptIntegerResult)(this.DoPrompt(options)));
    }

    /// <summary>
    /// Builds keyword options from a plain list of strings. Each string fills all three text
    /// arguments of Keywords.Add, followed by two true flags. Example: GetKeywords("Pick", "Yes",
    /// "No") adds "Yes" and then "No". The Length check lets an empty array skip the do-while,
    /// whose body would otherwise run once and index past the end. A null array throws
    /// NullReferenceException at that check.
    /// </summary>
    public PromptResult GetKeywords(string message, params string[] globalKeywords)
    {
      PromptKeywordOptions promptKeywordOptions = new PromptKeywordOptions(message);
      int i = 0;
      if (0 < globalKeywords.Length)
        do
        {
          string str = globalKeywords[i];
          promptKeywordOptions.Keywords.Add(str, str, str, true, true);
          i++;
        }
        while (i < globalKeywords.Length);
      return GetKeywords(promptKeywordOptions);
    }

    /// <summary>
    /// Returns the base PromptResult without a cast; GetString does the same.
    /// </summary>
    public PromptResult GetKeywords(PromptKeywordOptions options)
    {
      return DoPrompt(options);
    }

    public PromptNestedEntityResult GetNestedEntity(string message)
    {
      return this.GetNestedEntity(new PromptNestedEntityOptions(message));
    }

    public PromptNestedEntityResult GetNestedEntity(PromptNestedEntityOptions options)
    {
      return ((PromptNestedEntityResult)(this.DoPrompt(options)));
    }

    public PromptPointResult GetPoint(string message)
    {
      return this.GetPoint(new PromptPointOptions(message));
    }

    public PromptPointResult GetPoint(PromptPointOptions options)
    {
      return ((PromptPointResult)(this.DoPrompt(options)));
    }

    /// <summary>
    /// Forwards to the two-argument overload with a null SelectionFilter.
    /// </summary>
    public PromptSelectionResult GetSelection(PromptSelectionOptions options)
    {
      return GetSelection(options, (SelectionFilter)null);
    }

    /// <summary>
    /// Takes neither options nor a filter and passes only a null SelectionFilter on.
    /// </summary>
    public PromptSelectionResult GetSelection()
    {
      return GetSelection((SelectionFilter)null);
    }

    public PromptResult GetString(string message)
    {
      return GetString(new PromptStringOptions(message));
    }

    public PromptResult GetString(PromptStringOptions options)
    {
      return DoPrompt(options);
    }

    public PromptSelectionResult SelectAll()
    {
      return SelectAll((SelectionFilter)null);
    }

    public PromptSelectionResult SelectCrossingPolygon(Point3dCollection polygon)
    {
      return SelectCrossingPolygon(polygon, (SelectionFilter)null);
    }

    /// <summary>
    /// Both crossing-window overloads pass false as the fourth argument, so callers cannot set that
    /// value through them.
    /// </summary>
    public PromptSelectionResult SelectCrossingWindow(Point3d pt1, Point3d pt2, SelectionFilter filter)
    {
      return SelectCrossingWindow(pt1, pt2, filter, false);
    }

    public PromptSelectionResult SelectCrossingWindow(Point3d pt1, Point3d pt2)
    {
      return SelectCrossingWindow(pt1, pt2, (SelectionFilter)null, false);
    }

    public PromptSelectionResult SelectFence(Point3dCollection fence)
    {
      return SelectFence(fence, (SelectionFilter)null);
    }

    public PromptSelectionResult SelectWindow(Point3d pt1, Point3d pt2)
    {
      return SelectWindow(pt1, pt2, (SelectionFilter)null);
    }

    public PromptSelectionResult SelectWindowPolygon(Point3dCollection polygon)
    {
      return SelectWindowPolygon(polygon, (SelectionFilter)null);
    }

    /// <summary>
    /// Like Drag, the file-name prompts run through the options object's DoIt rather than DoPrompt.
    /// </summary>
    public PromptFileNameResult GetFileNameForOpen(PromptOpenFileOptions options)
    {
      return options.DoIt();
    }

    public PromptFileNameResult GetFileNameForOpen(string message)
    {
      return GetFileNameForOpen(new PromptOpenFileOptions(message));
    }

    public PromptFileNameResult GetFileNameForSave(PromptSaveFileOptions options)
    {
      return options.DoIt();
    }

    public PromptFileNameResult GetFileNameForSave(string message)
    {
      return GetFileNameForSave(new PromptSaveFileOptions(message));
    }

    public int InitCommandVersion(int nVersion)
    {
      throw new NotSupportedException();
    }

    public int GetCommandVersion()
    {
      throw new NotSupportedException();
    }

    /// <summary>
    /// Each call returns a new EditorUserInteraction bound to this editor and the given WPF window.
    /// The overload below takes a Windows Forms control instead.
    /// </summary>
    public EditorUserInteraction StartUserInteraction(Window window)
    {
      return new EditorUserInteraction(this, window);
    }

    public EditorUserInteraction StartUserInteraction(Control modalForm)
    {
      return new EditorUserInteraction(this, modalForm);
    }

    /// <summary>
    /// Converts the id array with SelectionSet.FromObjectIds and passes the resulting set to the
    /// SelectionSet overload.
    /// </summary>
    public void SetImpliedSelection(ObjectId[] selectedObjects)
    {
      SelectionSet set = SelectionSet.FromObjectIds(selectedObjects);
      SetImpliedSelection(set);
    }

    /// <summary>
    /// Uses += and -=, which compile to the same Delegate.Combine and Delegate.Remove calls that
    /// the other accessors write out.
    /// </summary>
    public event EventHandler EnteringQuiescentState
    { 
      add
      {
        // The null test runs before the handler is added, so only the first subscriber registers
        // flag 1073741824. Later subscribers only extend the delegate list.
        if (m_pEnteringQuiescentStateEvent == null)
          addInputContextEvent(1073741824);
        m_pEnteringQuiescentStateEvent += value;
      }
      remove
      {
        // The flag is dropped only once the last handler has left. Removing a handler that was
        // never added leaves the list unchanged. If the list was already null,
        // removeInputContextEvent still runs for this flag.
        m_pEnteringQuiescentStateEvent -= value;
        if (m_pEnteringQuiescentStateEvent == null)
          removeInputContextEvent(1073741824);
      }
    }

    public event EventHandler LeavingQuiescentState
    { 
      add
      {
        // 2147483648 exceeds int.MaxValue, which is one reason flags travel as ulong.
        if (m_pLeavingQuiescentStateEvent == null)
          addInputContextEvent(2147483648);
        m_pLeavingQuiescentStateEvent += value;
      }
      remove
      {
        m_pLeavingQuiescentStateEvent -= value;
        if (m_pLeavingQuiescentStateEvent == null)
          removeInputContextEvent(2147483648);
      }
    }

    public event PointFilterEventHandler PointFilter
    { 
      add
      {
      }
      remove
      {
      }
    }

    public event PointMonitorEventHandler PointMonitor
    { 
      add
      {
      }
      remove
      {
      }
    }

    public event PromptDoubleResultEventHandler PromptedForAngle
    { 
      add
      {
        // Registers flag 8 on the first handler. PromptingForAngle uses 4, so both flags can be
        // registered on the same reactor at once.
        if (m_pPromptedForAngleEvent == null)
          addInputContextEvent(8);
        m_pPromptedForAngleEvent = (PromptDoubleResultEventHandler)Delegate.Combine(m_pPromptedForAngleEvent, value);
      }
      remove
      {
        // Delegate.Remove returns null once the last handler is gone, and that null, not a
        // counter, decides when flag 8 is unregistered. Example: add h1, add h2, remove h1 leaves
        // h2 and keeps the flag; removing h2 yields null and calls removeInputContextEvent(8).
        Delegate remaining = Delegate.Remove(m_pPromptedForAngleEvent, value);
        m_pPromptedForAngleEvent = (PromptDoubleResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(8);
      }
    }

    public event PromptPointResultEventHandler PromptedForCorner
    { 
      add
      {
        // Flag 512, twice PromptingForCorner's 256.
        if (m_pPromptedForCornerEvent == null)
          addInputContextEvent(512);
        m_pPromptedForCornerEvent = (PromptPointResultEventHandler)Delegate.Combine(m_pPromptedForCornerEvent, value);
      }
      remove
      {
        // Adding the same handler twice puts it in the list twice. Delegate.Remove takes out only
        // its last occurrence, so a second remove is needed before flag 512 is dropped.
        Delegate remaining = Delegate.Remove(m_pPromptedForCornerEvent, value);
        m_pPromptedForCornerEvent = (PromptPointResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(512);
      }
    }

    public event PromptDoubleResultEventHandler PromptedForDistance
    { 
      add
      {
        // Flag 32, paired with PromptingForDistance's 16.
        if (m_pPromptedForDistanceEvent == null)
          addInputContextEvent(32);
        m_pPromptedForDistanceEvent = (PromptDoubleResultEventHandler)Delegate.Combine(m_pPromptedForDistanceEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForDistanceEvent, value);
        m_pPromptedForDistanceEvent = (PromptDoubleResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(32);
      }
    }

    public event PromptDoubleResultEventHandler PromptedForDouble
    { 
      add
      {
        // Flag 2097152, paired with PromptingForDouble's 1048576.
        if (m_pPromptedForDoubleEvent == null)
          addInputContextEvent(2097152);
        m_pPromptedForDoubleEvent = (PromptDoubleResultEventHandler)Delegate.Combine(m_pPromptedForDoubleEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForDoubleEvent, value);
        m_pPromptedForDoubleEvent = (PromptDoubleResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(2097152);
      }
    }

    public event PromptEntityResultEventHandler PromptedForEntity
    { 
      add
      {
        // Flag 8388608, paired with PromptingForEntity's 4194304.
        if (m_pPromptedForEntityEvent == null)
          addInputContextEvent(8388608);
        m_pPromptedForEntityEvent = (PromptEntityResultEventHandler)Delegate.Combine(m_pPromptedForEntityEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForEntityEvent, value);
        m_pPromptedForEntityEvent = (PromptEntityResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(8388608);
      }
    }

    public event PromptIntegerResultEventHandler PromptedForInteger
    { 
      add
      {
        // Flag 131072, paired with PromptingForInteger's 65536.
        if (m_pPromptedForIntegerEvent == null)
          addInputContextEvent(131072);
        m_pPromptedForIntegerEvent = (PromptIntegerResultEventHandler)Delegate.Combine(m_pPromptedForIntegerEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForIntegerEvent, value);
        m_pPromptedForIntegerEvent = (PromptIntegerResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(131072);
      }
    }

    public event PromptStringResultEventHandler PromptedForKeyword
    { 
      add
      {
        // Keyword results share PromptStringResultEventHandler with PromptedForString but are
        // registered under their own flag, 32768.
        if (m_pPromptedForKeywordEvent == null)
          addInputContextEvent(32768);
        m_pPromptedForKeywordEvent = (PromptStringResultEventHandler)Delegate.Combine(m_pPromptedForKeywordEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForKeywordEvent, value);
        m_pPromptedForKeywordEvent = (PromptStringResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(32768);
      }
    }

    public event PromptNestedEntityResultEventHandler PromptedForNestedEntity
    { 
      add
      {
        // Flag 33554432, paired with PromptingForNestedEntity's 16777216.
        if (m_pPromptedForNestedEntityEvent == null)
          addInputContextEvent(33554432);
        m_pPromptedForNestedEntityEvent = (PromptNestedEntityResultEventHandler)Delegate.Combine(m_pPromptedForNestedEntityEvent, value);
      }
      remove 
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForNestedEntityEvent, value);
        m_pPromptedForNestedEntityEvent = (PromptNestedEntityResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(33554432);
      }
    }

    public event PromptPointResultEventHandler PromptedForPoint
    { 
      add
      {
        // Flag 2. With PromptingForPoint's flag 1, these are the two smallest flags.
        if (m_pPromptedForPointEvent == null)
          addInputContextEvent(2);
        m_pPromptedForPointEvent = (PromptPointResultEventHandler)Delegate.Combine(m_pPromptedForPointEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForPointEvent, value);
        m_pPromptedForPointEvent = (PromptPointResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(2);
      }
    }

    public event PromptSelectionResultEventHandler PromptedForSelection
    { 
      add
      {
        // Flag 134217728, paired with PromptingForSelection's 67108864.
        if (m_pPromptedForSelectionEvent == null)
          addInputContextEvent(134217728);
        m_pPromptedForSelectionEvent = (PromptSelectionResultEventHandler)Delegate.Combine(m_pPromptedForSelectionEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForSelectionEvent, value);
        m_pPromptedForSelectionEvent = (PromptSelectionResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(134217728);
      }
    }

    public event PromptStringResultEventHandler PromptedForString
    { 
      add
      {
        // Flag 8192, paired with PromptingForString's 4096.
        if (m_pPromptedForStringEvent == null)
          addInputContextEvent(8192);
        m_pPromptedForStringEvent = (PromptStringResultEventHandler)Delegate.Combine(m_pPromptedForStringEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptedForStringEvent, value);
        m_pPromptedForStringEvent = (PromptStringResultEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(8192);
      }
    }

    public event PromptForEntityEndingEventHandler PromptForEntityEnding
    { 
      add
      {
        // Flag 137438953472 is 2^37, one bit above PromptForSelectionEnding's 2^36.
        if (m_pPromptForEntityEndingEvent == null)
          addInputContextEvent(137438953472);
        m_pPromptForEntityEndingEvent = (PromptForEntityEndingEventHandler)Delegate.Combine(m_pPromptForEntityEndingEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptForEntityEndingEvent, value);
        m_pPromptForEntityEndingEvent = (PromptForEntityEndingEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(137438953472);
      }
    }

    public event PromptForSelectionEndingEventHandler PromptForSelectionEnding
    { 
      add
      {
        // Flag 68719476736 is 2^36, well beyond the 32-bit range.
        if (m_pPromptForSelectionEndingEvent == null)
          addInputContextEvent(68719476736);
        m_pPromptForSelectionEndingEvent = (PromptForSelectionEndingEventHandler)Delegate.Combine(m_pPromptForSelectionEndingEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptForSelectionEndingEvent, value);
        m_pPromptForSelectionEndingEvent = (PromptForSelectionEndingEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(68719476736);
      }
    }

    public event PromptAngleOptionsEventHandler PromptingForAngle
    { 
      add
      {
        // Flag 4. Adding here and removing in the accessor below affect only this bit on the
        // shared reactor.
        if (m_pPromptingForAngleEvent == null)
          addInputContextEvent(4);
        m_pPromptingForAngleEvent = (PromptAngleOptionsEventHandler)Delegate.Combine(m_pPromptingForAngleEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForAngleEvent, value);
        m_pPromptingForAngleEvent = (PromptAngleOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(4);
      }
    }

    public event PromptPointOptionsEventHandler PromptingForCorner
    { 
      add
      {
        // Flag 256. Only the first PromptingForCorner handler triggers native registration.
        if (m_pPromptingForCornerEvent == null)
          addInputContextEvent(256);
        m_pPromptingForCornerEvent = (PromptPointOptionsEventHandler)Delegate.Combine(m_pPromptingForCornerEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForCornerEvent, value);
        m_pPromptingForCornerEvent = (PromptPointOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(256);
      }
    }

    public event PromptDistanceOptionsEventHandler PromptingForDistance
    { 
      add
      {
        // Flag 16. Unregistered once Delegate.Remove yields null below.
        if (m_pPromptingForDistanceEvent == null)
          addInputContextEvent(16);
        m_pPromptingForDistanceEvent = (PromptDistanceOptionsEventHandler)Delegate.Combine(m_pPromptingForDistanceEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForDistanceEvent, value);
        m_pPromptingForDistanceEvent = (PromptDistanceOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(16);
      }
    }

    public event PromptDoubleOptionsEventHandler PromptingForDouble
    { 
      add
      {
        // Flag 1048576. Registration happens before Combine, so the flag is in place once the
        // handler is stored.
        if (m_pPromptingForDoubleEvent == null)
          addInputContextEvent(1048576);
        m_pPromptingForDoubleEvent = (PromptDoubleOptionsEventHandler)Delegate.Combine(m_pPromptingForDoubleEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForDoubleEvent, value);
        m_pPromptingForDoubleEvent = (PromptDoubleOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(1048576);
      }
    }

    public event PromptEntityOptionsEventHandler PromptingForEntity
    { 
      add
      {
        // Flag 4194304 for the first PromptingForEntity handler.
        if (m_pPromptingForEntityEvent == null)
          addInputContextEvent(4194304);
        m_pPromptingForEntityEvent = (PromptEntityOptionsEventHandler)Delegate.Combine(m_pPromptingForEntityEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForEntityEvent, value);
        m_pPromptingForEntityEvent = (PromptEntityOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(4194304);
      }
    }

    public event PromptIntegerOptionsEventHandler PromptingForInteger
    { 
      add
      {
        // Flag 65536 for the first PromptingForInteger handler.
        if (m_pPromptingForIntegerEvent == null)
          addInputContextEvent(65536);
        m_pPromptingForIntegerEvent = (PromptIntegerOptionsEventHandler)Delegate.Combine(m_pPromptingForIntegerEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForIntegerEvent, value);
        m_pPromptingForIntegerEvent = (PromptIntegerOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(65536);
      }
    }

    public event PromptKeywordOptionsEventHandler PromptingForKeyword
    { 
      add
      {
        // Flag 16384 for the first PromptingForKeyword handler.
        if (m_pPromptingForKeywordEvent == null)
          addInputContextEvent(16384);
        m_pPromptingForKeywordEvent = (PromptKeywordOptionsEventHandler)Delegate.Combine(m_pPromptingForKeywordEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForKeywordEvent, value);
        m_pPromptingForKeywordEvent = (PromptKeywordOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(16384);
      }
    }

    public event PromptNestedEntityOptionsEventHandler PromptingForNestedEntity
    { 
      add
      {
        // Flag 16777216 for the first PromptingForNestedEntity handler.
        if (m_pPromptingForNestedEntityEvent == null)
          addInputContextEvent(16777216);
        m_pPromptingForNestedEntityEvent = (PromptNestedEntityOptionsEventHandler)Delegate.Combine(m_pPromptingForNestedEntityEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForNestedEntityEvent, value);
        m_pPromptingForNestedEntityEvent = (PromptNestedEntityOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(16777216);
      }
    }

    public event PromptPointOptionsEventHandler PromptingForPoint
    { 
      add
      {
        // Flag 1. If this is the only event subscribed, its first handler is what constructs the
        // shared reactor.
        if (m_pPromptingForPointEvent == null)
          addInputContextEvent(1);
        m_pPromptingForPointEvent = (PromptPointOptionsEventHandler)Delegate.Combine(m_pPromptingForPointEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForPointEvent, value);
        m_pPromptingForPointEvent = (PromptPointOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(1);
      }
    }

    public event PromptSelectionOptionsEventHandler PromptingForSelection
    { 
      add
      {
        // Flag 67108864 for the first PromptingForSelection handler.
        if (m_pPromptingForSelectionEvent == null)
          addInputContextEvent(67108864);
        m_pPromptingForSelectionEvent = (PromptSelectionOptionsEventHandler)Delegate.Combine(m_pPromptingForSelectionEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForSelectionEvent, value);
        m_pPromptingForSelectionEvent = (PromptSelectionOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(67108864);
      }
    }

    public event PromptStringOptionsEventHandler PromptingForString
    { 
      add
      {
        // Flag 4096 for the first PromptingForString handler.
        if (m_pPromptingForStringEvent == null)
          addInputContextEvent(4096);
        m_pPromptingForStringEvent = (PromptStringOptionsEventHandler)Delegate.Combine(m_pPromptingForStringEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pPromptingForStringEvent, value);
        m_pPromptingForStringEvent = (PromptStringOptionsEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(4096);
      }
    }

    public event SelectionAddedEventHandler SelectionAdded
    { 
      add
      {
        // Flag 4294967296 is 2^32, the first flag that needs more than 32 bits.
        if (m_pSelectionAddedEvent == null)
          addInputContextEvent(4294967296);
        m_pSelectionAddedEvent = (SelectionAddedEventHandler)Delegate.Combine(m_pSelectionAddedEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pSelectionAddedEvent, value);
        m_pSelectionAddedEvent = (SelectionAddedEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(4294967296);
      }
    }

    public event SelectionRemovedEventHandler SelectionRemoved
    { 
      add
      {
        // Flag 8589934592 is 2^33.
        if (m_pSelectionRemovedEvent == null)
          addInputContextEvent(8589934592);
        m_pSelectionRemovedEvent = (SelectionRemovedEventHandler)Delegate.Combine(m_pSelectionRemovedEvent, value);
      }
      remove
      {
        Delegate remaining = Delegate.Remove(m_pSelectionRemovedEvent, value);
        m_pSelectionRemovedEvent = (SelectionRemovedEventHandler)remaining;
        if (remaining == null)
          removeInputContextEvent(8589934592);
      }
    }

    public event DraggingEventHandler Dragging
    { 
      add
      {
        // Flag 268435456 for the first Dragging handler.
        if (m_pDraggingEvent == null)
          addInputContextEvent(268435456);
        m_pDraggingEvent = (DraggingEventHandler)Delegate.Combine(m_pDraggingEvent, value);
      }
      remove
      {
        // This accessor and the two below cast the Remove result to the handler type before
        // testing it for null; the effect is the same as the untyped form used above.
        DraggingEventHandler handler = (DraggingEventHandler)Delegate.Remove(m_pDraggingEvent, value);
        m_pDraggingEvent = handler;
        if (handler == null)
          removeInputContextEvent(268435456);
      }
    }

    public event DraggingEndedEventHandler DraggingEnded
    { 
      add
      {
        // Flag 536870912 for the first DraggingEnded handler.
        if (m_pDraggingEndedEvent == null)
          addInputContextEvent(536870912);
        m_pDraggingEndedEvent = (DraggingEndedEventHandler)Delegate.Combine(m_pDraggingEndedEvent, value);
      }
      remove
      {
        DraggingEndedEventHandler handler = (DraggingEndedEventHandler)Delegate.Remove(m_pDraggingEndedEvent, value);
        m_pDraggingEndedEvent = handler;
        if (handler == null)
          removeInputContextEvent(536870912);
      }
    }

    public event RolloverEventHandler Rollover
    { 
      add
      {
        // Flag 274877906944 is 2^38, the highest bit any event here uses.
        if (m_pRolloverEvent == null)
          addInputContextEvent(274877906944);
        m_pRolloverEvent = (RolloverEventHandler)Delegate.Combine(m_pRolloverEvent, value);
      }
      remove
      {
        RolloverEventHandler handler = (RolloverEventHandler)Delegate.Remove(m_pRolloverEvent, value);
        m_pRolloverEvent = handler;
        if (handler == null)
          removeInputContextEvent(274877906944);
      }
    }

    /// <summary>
    /// Returns the document passed to the constructor. No shown code reassigns it.
    /// </summary>
    public Document Document
    {
      get
      {
        return this.m_doc;
      }
    }
  }
}
