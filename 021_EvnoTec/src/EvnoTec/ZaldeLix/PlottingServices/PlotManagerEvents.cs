/////////////////////////////////////////////////////////////////////////////
//
//      INCLUDES FOR THIS FILE

using System.Runtime.InteropServices;
using System;
using System.Runtime.CompilerServices;

using System.Security.Permissions;
using System.Security;
using System.Windows;

namespace EvnoTec.ZaldeLix.PlottingServices
{
    /// <summary>
    /// Data for the begin-document plot event: the constructor stores the plot info, document name,
    /// copy count, plot-to-file switch and file name, and the read-only properties return them
    /// unchanged.
    /// </summary>
    public class BeginDocumentEventArgs : EventArgs
    {
        /// <summary>
        /// The private parameterless constructor keeps callers from building the args without their
        /// data.
        /// </summary>
        private BeginDocumentEventArgs() { }
        /// <summary>
        /// plotToFile is marshalled as a single byte; no argument is checked, so a null name or a
        /// zero copy count is stored as given.
        /// </summary>
        public BeginDocumentEventArgs(PlotInfo plotInfo, string documentName, int copies, [MarshalAs(UnmanagedType.U1)] bool plotToFile, string fileName)
        {
            m_pPlotInfo = plotInfo;
            m_pDocName = documentName;
            m_nCopies = copies;
            m_bPlotToFile = plotToFile;
            m_pFileName = fileName;
        }

        public PlotInfo PlotInfo
        {
            get { return m_pPlotInfo; }
        }
        public string DocumentName
        {
            get { return m_pDocName; }
        }
        public int Copies
        {
            get { return m_nCopies; }
        }
        public bool PlotToFile
        {
            // The getter's return also marshals as one byte, matching the constructor parameter.
            [return: MarshalAs(UnmanagedType.U1)]
            get { return m_bPlotToFile; }
        }
        public string FileName
        {
            get { return m_pFileName; }
        }
        private PlotInfo m_pPlotInfo;
        private string m_pDocName;
        private int m_nCopies;
        private bool m_bPlotToFile;
        private string m_pFileName;
    }

    /// <summary>
    /// Carries the page info and plot info for the begin-page event, plus whether this page is the
    /// last.
    /// </summary>
    public class BeginPageEventArgs : EventArgs
    {
        private BeginPageEventArgs() { }
        /// <summary>
        /// Takes page info before plot info; each field is assigned from the parameter of its own
        /// type, and lastPage is marshalled as one byte.
        /// </summary>
        public BeginPageEventArgs(PlotPageInfo plotPageInfo, PlotInfo plotInfo, [MarshalAs(UnmanagedType.U1)]bool lastPage)
        {
            m_pPlotInfo = plotInfo;
            m_pPlotPageInfo = plotPageInfo;
            m_bLastPage = lastPage;
        }
        public PlotInfo PlotInfo
        {
            get { return m_pPlotInfo; }
        }
        public PlotPageInfo PlotPageInfo
        {
            get { return m_pPlotPageInfo; }
        }
        public bool LastPage
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get { return m_bLastPage; }
        }
        private PlotInfo m_pPlotInfo;
        private PlotPageInfo m_pPlotPageInfo;
        private bool m_bLastPage;
    }
    /// <summary>
    /// Holds the sheet cancel status reported when a page ends.
    /// </summary>
    public class EndPageEventArgs : EventArgs
    {
        private EndPageEventArgs() { }
        public EndPageEventArgs(SheetCancelStatus status)
        {
            m_status = status;
        }
        public SheetCancelStatus Status
        {
            get { return m_status; }
        }
        private SheetCancelStatus m_status;
    }
    /// <summary>
    /// Holds the plot cancel status when a document ends; EndPlotEventArgs below has the same
    /// shape.
    /// </summary>
    public class EndDocumentEventArgs : EventArgs
    {
        private EndDocumentEventArgs() { }
        public EndDocumentEventArgs(PlotCancelStatus status)
        {
            m_status = status;
        }
        public PlotCancelStatus Status
        {
            get { return m_status; }
        }
        private PlotCancelStatus m_status;
    }
    public class EndPlotEventArgs : EventArgs
    {
        private EndPlotEventArgs() { }
        public EndPlotEventArgs(PlotCancelStatus status)
        {
            m_status = status;
        }
        public PlotCancelStatus Status
        {
            get { return m_status; }
        }
        private PlotCancelStatus m_status;
    }

    public sealed partial class PlotReactorManager
    {
        /// <summary>
        /// The delegate chains live in static fields, so handlers added through any
        /// PlotReactorManager instance are shared by all instances and raised by any of them.
        /// </summary>
        private static BeginPlotEventHandler m_beginPlot = null;
        private static BeginDocumentEventHandler m_beginDocument = null;

        private static BeginPageEventHandler m_beginPage = null;

        private static EndPageEventHandler m_endPage = null;

        private static EndDocumentEventHandler m_endDocument = null;

        private static EndPlotEventHandler m_endPlot = null;

        private static PlotCancelledEventHandler m_plotCancelled = null;
        private static PageCancelledEventHandler m_pageCancelled = null;
        /// <summary>
        /// Static subscription count, maintained through IncrementHandlerCount and
        /// DecrementHandlerCount, which every add and remove accessor here calls.
        /// </summary>
        private static int m_nHandlers = 0;
        /// <summary>
        /// The custom accessors replace the compiler-generated ones: add calls
        /// IncrementHandlerCount and then appends with Delegate.Combine, and remove takes the
        /// handler out with Delegate.Remove and then calls DecrementHandlerCount. Combining with a
        /// null field yields the handler itself, and removing the last handler returns the field to
        /// null. Adding the same handler twice puts it in the chain twice, so it runs twice.
        /// </summary>
        public event BeginPlotEventHandler BeginPlot
        {
            add
            {
                IncrementHandlerCount();
                m_beginPlot = (BeginPlotEventHandler)Delegate.Combine(m_beginPlot, value);
            }
            remove
            {
                m_beginPlot = (BeginPlotEventHandler)Delegate.Remove(m_beginPlot, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// [SpecialName] marks this as the event's raise method. It invokes the chain only when a
        /// handler is attached, and passes this instance rather than the sender argument. Handlers
        /// run in the order they were added, and an exception from one skips the rest.
        /// </summary>
        [SpecialName]
        public void raise_BeginPlot(object sender, BeginPlotEventArgs arguments)
        {
            if (m_beginPlot != null)
            {
                m_beginPlot(this, arguments);
            }
        }
        /// <summary>
        /// Follows the BeginPlot pattern: count and then combine on add, remove and then count on
        /// removal.
        /// </summary>
        public event BeginDocumentEventHandler BeginDocument
        {
            add
            {
                IncrementHandlerCount();
                m_beginDocument = (BeginDocumentEventHandler)Delegate.Combine(m_beginDocument, value);
            }
            remove
            {
                m_beginDocument = (BeginDocumentEventHandler)Delegate.Remove(m_beginDocument, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Raises BeginDocument with this instance as sender, but only when a handler is attached.
        /// </summary>
        [SpecialName]
        public void raise_BeginDocument(object sender, BeginDocumentEventArgs arguments)
        {
            if (m_beginDocument != null)
            {
                m_beginDocument(this, arguments);
            }
        }

        /// <summary>
        /// Follows the same counted add and remove pattern for the begin-page chain.
        /// </summary>
        public event BeginPageEventHandler BeginPage
        {
            add
            {
                IncrementHandlerCount();
                m_beginPage = (BeginPageEventHandler)Delegate.Combine(m_beginPage, value);
            }
            remove
            {
                m_beginPage = (BeginPageEventHandler)Delegate.Remove(m_beginPage, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Raises BeginPage with this instance as sender when the chain is not null.
        /// </summary>
        [SpecialName]
        public void raise_BeginPage(object sender, BeginPageEventArgs arguments)
        {
            if (m_beginPage != null)
            {
                m_beginPage(this, arguments);
            }
        }

        /// <summary>
        /// Follows the same counted add and remove pattern for the end-plot chain.
        /// </summary>
        public event EndPlotEventHandler EndPlot
        {
            add
            {
                IncrementHandlerCount();
                m_endPlot = (EndPlotEventHandler)Delegate.Combine(m_endPlot, value);
            }
            remove
            {
                m_endPlot = (EndPlotEventHandler)Delegate.Remove(m_endPlot, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Raises EndPlot with this instance as sender when the chain is not null.
        /// </summary>
        [SpecialName]
        public void raise_EndPlot(object sender, EndPlotEventArgs arguments)
        {
            if (m_endPlot != null)
            {
                m_endPlot(this, arguments);
            }
        }

        /// <summary>
        /// Follows the same counted add and remove pattern for the end-document chain.
        /// </summary>
        public event EndDocumentEventHandler EndDocument
        {
            add
            {
                IncrementHandlerCount();
                m_endDocument = (EndDocumentEventHandler)Delegate.Combine(m_endDocument, value);
            }
            remove
            {
                m_endDocument = (EndDocumentEventHandler)Delegate.Remove(m_endDocument, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Raises EndDocument with this instance as sender when the chain is not null.
        /// </summary>
        [SpecialName]
        public void raise_EndDocument(object sender, EndDocumentEventArgs arguments)
        {
            if (m_endDocument != null)
            {
                m_endDocument(this, arguments);
            }
        }

        /// <summary>
        /// Follows the same counted add and remove pattern for the end-page chain.
        /// </summary>
        public event EndPageEventHandler EndPage
        {
            add
            {
                IncrementHandlerCount();
                m_endPage = (EndPageEventHandler)Delegate.Combine(m_endPage, value);
            }
            remove
            {
                m_endPage = (EndPageEventHandler)Delegate.Remove(m_endPage, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Raises EndPage with this instance as sender when the chain is not null.
        /// </summary>
        [SpecialName]
        public void raise_EndPage(object sender, EndPageEventArgs arguments)
        {
            if (m_endPage != null)
            {
                m_endPage(this, arguments);
            }
        }

        /// <summary>
        /// Follows the same counted add and remove pattern for the plot-cancelled chain.
        /// </summary>
        public event PlotCancelledEventHandler PlotCancelled
        {
            add
            {
                IncrementHandlerCount();
                m_plotCancelled = (PlotCancelledEventHandler)Delegate.Combine(m_plotCancelled, value);
            }
            remove
            {
                m_plotCancelled = (PlotCancelledEventHandler)Delegate.Remove(m_plotCancelled, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Takes plain EventArgs, matching the plot-cancelled delegate, and skips the call when no
        /// handler is attached.
        /// </summary>
        [SpecialName]
        public void raise_PlotCancelled(object sender, EventArgs arguments)
        {
            if (m_plotCancelled != null)
            {
                m_plotCancelled(this, arguments);
            }
        }

        /// <summary>
        /// Follows the same counted add and remove pattern for the page-cancelled chain.
        /// </summary>
        public event PageCancelledEventHandler PageCancelled
        {
            add
            {
                IncrementHandlerCount();
                m_pageCancelled = (PageCancelledEventHandler)Delegate.Combine(m_pageCancelled, value);
            }
            remove
            {
                m_pageCancelled = (PageCancelledEventHandler)Delegate.Remove(m_pageCancelled, value);
                DecrementHandlerCount();
            }
        }
        /// <summary>
        /// Takes plain EventArgs, matching the page-cancelled delegate, and skips the call when no
        /// handler is attached.
        /// </summary>
        [SpecialName]
        public void raise_PageCancelled(object sender, EventArgs arguments)
        {
            if (m_pageCancelled != null)
            {
                m_pageCancelled(this, arguments);
            }
        }
    }
}
