/*
 * Turns native publishing notifications into thirteen .NET events on one Publisher, backed by
 * three native reactors that are created only when needed. Eight events share the publish reactor,
 * four share the DWF metadata manager reactor, and one uses the publish UI reactor; each event has
 * its own flag within its reactor. An add accessor registers its flag only when the first handler
 * arrives, and a remove accessor unregisters it once the last handler leaves. The matching Fire
 * methods raise the managed delegate with this Publisher as sender and do nothing when no handler
 * is attached.
 */
using System;
using System.Collections.Specialized;
using EvnoTec.ZaldeLix.PlottingServices;
using EvnoTec.ZaldeLix.Runtime;
using System.Runtime.InteropServices;

namespace EvnoTec.ZaldeLix.Publishing
{
    /// <summary>
    /// Publish Reactor Namespace Wrapper Class
    /// </summary>
    public sealed partial class Publisher : System.MarshalByRefObject
    {
        /// <summary>
        /// Internal constructor
        /// </summary>
        internal Publisher()
        {
            // All three reactor pointers start out null. The add helpers test for null to decide
            // when to create each reactor, so no reactor exists until an event of its kind gets a
            // handler.
            unsafe
            {
                m_publishReactor = null;
                m_publishUIReactor = null;
                m_dwfMetadataManagerReactor = null;
            }
        }

        /// <summary>
        /// Event that is fired before background publishing.
        /// </summary>
        public event AboutToBeginBackgroundPublishingEventHandler AboutToBeginBackgroundPublishing
        {
            // The null test must come before the += so that it detects the first subscriber. With
            // handlers A then B, only A's add calls addPublishEvent(1); B just joins the delegate.
            add
            {
                if (m_pAboutToBeginBackgroundPublishingEvent == null)
                {
                    addPublishEvent(1);
                }

                m_pAboutToBeginBackgroundPublishingEvent += value;
            }
            // The handler is removed first and the field is checked afterwards, so flag 1 is
            // dropped only when the delegate list becomes empty. Removing A while B remains keeps
            // the flag registered.
            remove
            {
                m_pAboutToBeginBackgroundPublishingEvent -= value;

                if (m_pAboutToBeginBackgroundPublishingEvent == null)
                {
                    removePublishEvent(1);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorAboutToBeginBackgroundPublishingEvent
        /// </summary>
        public void FireAboutToBeginBackgroundPublishing(AboutToBeginBackgroundPublishingEventArgs e)
        {
            // With no handler attached nothing is raised. Otherwise every handler runs
            // synchronously in subscription order, with this Publisher as sender.
            if (m_pAboutToBeginBackgroundPublishingEvent != null)
            {
                m_pAboutToBeginBackgroundPublishingEvent(this, e);
            }
        }

        /// <summary>
        /// Event that is fired before publishing.
        /// </summary>
        public event AboutToBeginPublishingEventHandler AboutToBeginPublishing
        {
            // Registers flag 2 on the shared publish reactor for the first handler.
            // addPublishEvent also creates that reactor if no publish-reactor event of any kind
            // has a handler yet.
            add
            {
                if (m_pAboutToBeginPublishingEvent == null)
                {
                    addPublishEvent(2);
                }
                m_pAboutToBeginPublishingEvent += value;
            }
            // Unregisters flag 2 once no handler is left. Other publish events keep their own
            // flags on the same reactor.
            remove
            {
                m_pAboutToBeginPublishingEvent -= value;

                if (m_pAboutToBeginPublishingEvent == null)
                {
                    removePublishEvent(2);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorAboutToBeginPublishingEvent
        /// </summary>
        public void FireAboutToBeginPublishing(AboutToBeginPublishingEventArgs e)
        {
            // Raises the event on the caller's thread and returns without effect when the delegate
            // is null.
            if (m_pAboutToBeginPublishingEvent != null)
            {
                m_pAboutToBeginPublishingEvent(this, e);
            }
        }
        /// <summary>
        /// Event that is fired before publishing is about to end.
        /// </summary>
        public event AboutToEndPublishingEventHandler AboutToEndPublishing
        {
            // Uses flag 16 on the publish reactor. The flags used with this reactor are the
            // distinct powers of two from 1 through 128, one per event.
            add
            {
                if (m_pAboutToEndPublishingEvent == null)
                {
                    addPublishEvent(16);
                }

                m_pAboutToEndPublishingEvent += value;
            }
            // The same last-subscriber rule applies: the flag goes away only when the delegate
            // field is null after the removal.
            remove
            {

                m_pAboutToEndPublishingEvent -= value;

                if (m_pAboutToEndPublishingEvent == null)
                {
                    removePublishEvent(16);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorAboutToEndPublishingEvent
        /// </summary>
        public void FireAboutToEndPublishing(PublishEventArgs e)
        {
            if (m_pAboutToEndPublishingEvent != null)
            {
                m_pAboutToEndPublishingEvent(this, e);
            }

        }
        /// <summary>
        /// Event that is fired when a file has been published.
        /// </summary>
        public event AboutToMoveFileEventHandler AboutToMoveFile
        {
            // Uses flag 32 on the publish reactor, registered when the first handler subscribes.
            add
            {

                if (m_pAboutToMoveFileEvent == null)
                {
                    addPublishEvent(32);
                }

                m_pAboutToMoveFileEvent += value;
            }
            remove
            {
                m_pAboutToMoveFileEvent -= value;

                if (m_pAboutToMoveFileEvent == null)
                {
                    removePublishEvent(32);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorAboutToMoveFileEvent
        /// </summary>
        public void FireAboutToMoveFile(PublishEventArgs e)
        {
            // Handlers receive the PublishEventArgs unchanged. An exception thrown by one handler
            // propagates to the caller, and the handlers after it do not run.
            if (m_pAboutToMoveFileEvent != null)
            {
                m_pAboutToMoveFileEvent(this, e);
            }
        }

        /// <summary>
        /// Event that is fired before aggregation is about to begin.
        /// </summary>
        public event BeginAggregationEventHandler BeginAggregation
        {
            // Uses flag 8 on the publish reactor.
            add
            {
                if (m_pBeginAggregationEvent == null)
                {
                    addPublishEvent(8);
                }

                m_pBeginAggregationEvent += value;
            }
            remove
            {
                m_pBeginAggregationEvent -= value;

                if (m_pBeginAggregationEvent == null)
                {
                    removePublishEvent(8);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorBeginAggregationEvent
        /// </summary>
        public void FireBeginAggregation(BeginAggregationEventArgs e)
        {
            if (m_pBeginAggregationEvent != null)
            {
                m_pBeginAggregationEvent(this, e);
            }
        }
        /// <summary>
        /// Event that is fired before an entity is about to be aggregated.
        /// </summary>
        public event BeginEntityEventHandler BeginEntity
        {
            // BeginEntity uses flag 2 on the DWF metadata manager reactor. That reactor is a
            // separate object from the publish reactor, so this flag 2 is passed to a different
            // AddFlag than AboutToBeginPublishing's flag 2.
            add
            {
                if (m_pBeginEntityEvent == null)
                {
                    addDwfMetadataManagerReactorEvent(2);
                }

                m_pBeginEntityEvent += value;
            }
            // Unregisters metadata-manager flag 2 after the last BeginEntity handler leaves.
            remove
            {
                m_pBeginEntityEvent -= value;

                if (m_pBeginEntityEvent == null)
                {
                    removeDwfMetadataManagerReactorEvent(2);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorBeginEntityEvent
        /// </summary>
        public void FireBeginEntity(PublishEntityEventArgs e)
        {
            // The PublishEntityEventArgs built by the caller is passed to every handler as it is.
            if (m_pBeginEntityEvent != null)
            {
                m_pBeginEntityEvent(this, e);
            }
        }

        /// <summary>
        /// Event that is fired before publishing for a sheet begins.
        /// </summary>
        public event BeginPublishingSheetEventHandler BeginPublishingSheet
        {
            // Uses flag 4 on the publish reactor.
            add
            {
                if (m_pBeginPublishingSheetEvent == null)
                {
                    addPublishEvent(4);
                }

                m_pBeginPublishingSheetEvent += value;
            }
            remove
            {
                m_pBeginPublishingSheetEvent -= value;

                if (m_pBeginPublishingSheetEvent == null)
                {
                    removePublishEvent(4);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorBeginPublishingSheetEvent
        /// </summary>
        public void FireBeginPublishingSheet(BeginPublishingSheetEventArgs e)
        {
            if (m_pBeginPublishingSheetEvent != null)
            {
                m_pBeginPublishingSheetEvent(this, e);
            }
        }

        /// <summary>
        /// Event that is fired before a single sheet in a sheet set is to be aggregated.
        /// </summary>
        public event BeginSheetEventHandler BeginSheet
        {
            // BeginSheet uses flag 1 on the metadata manager reactor. Whichever of the four
            // metadata events subscribes first creates that reactor.
            add
            {
                if (m_pBeginSheetEvent == null)
                {
                    addDwfMetadataManagerReactorEvent(1);
                }

                m_pBeginSheetEvent += value;
            }
            remove
            {
                m_pBeginSheetEvent -= value;

                if (m_pBeginSheetEvent == null)
                {
                    removeDwfMetadataManagerReactorEvent(1);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorBeginSheetEvent
        /// </summary>
        public void FireBeginSheet(PublishSheetEventArgs e)
        {
            // The same PublishSheetEventArgs type is used by EndSheet, so handlers for both events
            // share one argument shape.
            if (m_pBeginSheetEvent != null)
            {
                m_pBeginSheetEvent(this, e);
            }
        }

        /// <summary>
        /// Event that is fired after the job has finished due to user cancellation or failure.
        /// </summary>
        public event CancelledOrFailedPublishingEventHandler CancelledOrFailedPublishing
        {
            // Uses flag 128, the highest flag used on the publish reactor.
            add
            {
                if (m_pCancelledOrFailedPublishingEvent == null)
                {
                    addPublishEvent(128);
                }

                m_pCancelledOrFailedPublishingEvent += value;
            }
            remove
            {
                m_pCancelledOrFailedPublishingEvent -= value;

                if (m_pCancelledOrFailedPublishingEvent == null)
                {
                    removePublishEvent(128);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorCancelledOrFailedPublishingEvent
        /// </summary>
        public void FireCancelledOrFailedPublishing(PublishEventArgs e)
        {
            if (m_pCancelledOrFailedPublishingEvent != null)
            {
                m_pCancelledOrFailedPublishingEvent(this, e);
            }
        }
        /// <summary>
        /// Event that is fired before an entity has finished being aggregated.
        /// </summary>
        public event EndEntityEventHandler EndEntity
        {
            // Subscribing the same handler twice adds it twice. It must then be removed twice
            // before the field returns to null and flag 4 is unregistered.
            add
            {
                if (m_pEndEntityEvent == null)
                {
                    // EndEntity registers its own flag 4, separate from the flag BeginSheet uses.
                    addDwfMetadataManagerReactorEvent(4);
                }

                m_pEndEntityEvent += value;
            }
            remove
            {
                m_pEndEntityEvent -= value;

                if (m_pEndEntityEvent == null)
                {
                    removeDwfMetadataManagerReactorEvent(4);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorEndEntityEvent
        /// </summary>
        public void FireEndEntity(PublishEntityEventArgs e)
        {
            if (m_pEndEntityEvent != null)
            {
                m_pEndEntityEvent(this, e);
            }
        }
        /// <summary>
        /// Event that is fired at the end of a publishing job.
        /// </summary>
        public event EndPublishEventHandler EndPublish
        {
            // Uses flag 64 on the publish reactor.
            add
            {
                if (m_pEndPublishEvent == null)
                {
                    addPublishEvent(64);
                }

                m_pEndPublishEvent += value;
            }
            remove
            {
                m_pEndPublishEvent -= value;

                if (m_pEndPublishEvent == null)
                {
                    removePublishEvent(64);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorEndPublishEvent
        /// </summary>
        public void FireEndPublish(PublishEventArgs e)
        {
            if (m_pEndPublishEvent != null)
            {
                m_pEndPublishEvent(this, e);
            }
        }
        /// <summary>
        /// Event that is fired before aggregation begins for the sheet.
        /// </summary>
        public event EndSheetEventHandler EndSheet
        {
            // Uses flag 8, the last of the four metadata manager flags.
            add
            {
                if (m_pEndSheetEvent == null)
                {
                    addDwfMetadataManagerReactorEvent(8);
                }

                m_pEndSheetEvent += value;
            }
            remove
            {
                m_pEndSheetEvent -= value;

                if (m_pEndSheetEvent == null)
                {
                    removeDwfMetadataManagerReactorEvent(8);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorEndSheetEvent
        /// </summary>
        public void FireEndSheet(PublishSheetEventArgs e)
        {
            if (m_pEndSheetEvent != null)
            {
                m_pEndSheetEvent(this, e);
            }
        }
        /// <summary>
        /// Event that is fired before the publish options dialog box is displayed.
        /// </summary>
        public event InitPublishOptionsDialogEventHandler InitPublishOptionsDialog
        {
            // The only event on the publish UI reactor, using that reactor's flag 1. The UI
            // reactor is created for this event alone.
            add
            {
                if (m_pInitPublishOptionsDialogEvent == null)
                {
                    addPublishUIEvent(1);
                }

                m_pInitPublishOptionsDialogEvent += value;
            }
            remove
            {
                m_pInitPublishOptionsDialogEvent -= value;

                if (m_pInitPublishOptionsDialogEvent == null)
                {
                    removePublishUIEvent(1);
                }
            }
        }
        /// <summary>
        /// Fire the AcPlReactorInitPublishOptionsDialogEvent
        /// </summary>
        public void FireInitPublishOptionsDialog(PublishUIEventArgs e)
        {
            // Raises InitPublishOptionsDialog with the given PublishUIEventArgs when at least one
            // handler is attached.
            if (m_pInitPublishOptionsDialogEvent != null)
            {
                m_pInitPublishOptionsDialogEvent(this, e);
            }
        }

        /// <summary>
        /// Open a .DSD/.Sheetset file and publish contents
        /// </summary>
        public int PublishDsd(string dsdFile, PlotProgressDialog plotProgressDialog)
        {
            return 0;
        }

        /// <summary>
        /// Publish the datafile
        /// </summary>
        public void PublishExecute(DsdData dsdData, PlotConfig plotConfig)
        {
        }

        /// <summary>
        /// Publish the selected layouts
        /// </summary>
        public void PublishSelectedLayouts([MarshalAs(UnmanagedType.U1)]bool bOverride)
        {
        }

        /// <summary>
        /// Displays the DWF Options Dialog Box
        /// </summary>
        public OptionsDialogResult ShowDwfOptionsDialog(DsdData dsdData, PlotConfig plotConfig, string optionsDialogTitle)
        {
            OptionsDialogResult odr = new OptionsDialogResult();
            return odr;
        }

        /// <summary>
        /// Displays the Publish Dialog and prepares to publish
        /// </summary>
        public void ShowPublishDialog(DsdData dsdData, PlotConfig plotConfig, StringCollection namePageSetups, StringCollection namePageSetupPaths, string optionsDialogTitle, string optionsButtonText)
        {
        }

        /// <summary>
        /// Path and file name of the current published sheet set if publishing is active; null if not.
        /// </summary>
        public string CurrentPublishedSheetSetPath
        {
            get
            {
                return null;
            }
        }

        #region Private function/variables

        /// <summary>
        /// Creates the metadata manager reactor on first use, passing this Publisher to it. It is
        /// kept in the field and reused for every later flag, so all four metadata events share one
        /// reactor instance.
        /// </summary>
        private unsafe void addDwfMetadataManagerReactorEvent(int flag)
        {
            if (m_dwfMetadataManagerReactor == null)
            {
                m_dwfMetadataManagerReactor = new MgDwfMetadataManagerReactor(this);
            }

            m_dwfMetadataManagerReactor->AddFlag(flag);
        }
        /// <summary>
        /// Creates the publish reactor once, on the first call. Later calls from any of the eight
        /// publish events only add their own flag to the same instance.
        /// </summary>
        private unsafe void addPublishEvent(int flag)
        {
            if (m_publishReactor == null)
            {
                m_publishReactor = new MgPublishReactor(this);
            }
            m_publishReactor->AddFlag(flag);
        }

        /// <summary>
        /// Creates the UI reactor on first use and adds the given flag to it. Only
        /// InitPublishOptionsDialog calls this helper.
        /// </summary>
        private unsafe void addPublishUIEvent(int flag)
        {
            if (m_publishUIReactor == null)
                m_publishUIReactor = new MgPublishUIReactor(this);

            m_publishUIReactor->AddFlag(flag);
        }

        #region Event Delegates

        /// <summary>
        /// Each delegate field is null exactly when its event has no handlers. The add and remove
        /// accessors rely on that null test to decide when to register or unregister the native
        /// flag.
        /// </summary>
        private BeginAggregationEventHandler m_pBeginAggregationEvent;
        private AboutToBeginBackgroundPublishingEventHandler m_pAboutToBeginBackgroundPublishingEvent;
        private AboutToBeginPublishingEventHandler m_pAboutToBeginPublishingEvent;
        private AboutToEndPublishingEventHandler m_pAboutToEndPublishingEvent;
        private AboutToMoveFileEventHandler m_pAboutToMoveFileEvent;

        private BeginEntityEventHandler m_pBeginEntityEvent;
        private BeginSheetEventHandler m_pBeginSheetEvent;
        private BeginPublishingSheetEventHandler m_pBeginPublishingSheetEvent;

        private CancelledOrFailedPublishingEventHandler m_pCancelledOrFailedPublishingEvent;
        private EndEntityEventHandler m_pEndEntityEvent;
        private EndPublishEventHandler m_pEndPublishEvent;
        private EndSheetEventHandler m_pEndSheetEvent;

        private InitPublishOptionsDialogEventHandler m_pInitPublishOptionsDialogEvent;

        #endregion // Event Delegates

        #region unmanged pointer to store reactor
        /// <summary>
        /// Native reactor pointers, one for each reactor kind. Each stays null until the first
        /// event of that kind gets a handler, and several events share each pointer through their
        /// separate flags.
        /// </summary>
        unsafe private MgPublishReactor* m_publishReactor;
        unsafe private MgPublishUIReactor* m_publishUIReactor;
        unsafe private MgDwfMetadataManagerReactor* m_dwfMetadataManagerReactor;
        #endregion // unmanged pointer to store reactor

        #endregion // Private function/variables
    }
}
