/*
 * Tracks the commands a class registers. Each CommandThunk pairs a reflected method with a global
 * and local name and a delegate, and that delegate can be handed out as a native function pointer.
 * A command thunk's delegate calls back into its owning CommandClass.Invoke, which runs the method
 * through InvokeWorkerWithExceptionFilter. Lisp thunks are numbered from a counter that all thunks
 * share. Disposing calls Destroy.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.ApplicationServices;
using Application = EvnoTec.ZaldeLix.ApplicationServices.Application;

namespace EvnoTec.ZaldeLix.Runtime
{
    partial class CommandClass : IDisposable
    {
        List<CommandThunk> m_commandThunks;
        List<string> m_commandGroups;
        unsafe EvnoTec.ZaldeLix.Windows.ContextMenuExtImpl* m_pContextMenu;
        unsafe public CommandClass()
        {
            m_pContextMenu = null;
            m_commandThunks = new List<CommandThunk>();
            m_commandGroups = new List<string>();
        }
        /// <summary>
        /// Passes a null target instance; PerDocumentCommandClass overrides this to supply a
        /// per-document object instead.
        /// </summary>
        unsafe public virtual void Invoke(MethodInfo mi, bool bLispFunction)
        {
            this.InvokeWorkerWithExceptionFilter(mi, null, bLispFunction);
        }
        unsafe protected virtual void Dispose(bool disposing)
        {
            // Destroy runs only on explicit disposal, not on the disposing-false path.
            if (disposing)
            {
                // Destroy the command class
                this.Destroy();
            }
        }
#region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        protected partial class CommandThunk
        {
            /// <summary>
            /// Shared by every thunk, but only Lisp thunks take a number and advance it: the first
            /// Lisp thunk gets 0 and the next gets 1, while non-Lisp thunks get -1.
            /// </summary>
            private static int s_funcNo;
            private int m_funcNo;
            private string m_globalName;
            /// <summary>
            /// Holding the delegate keeps it reachable while the thunk lives, which the pointer
            /// from GetFunctionAddress relies on.
            /// </summary>
            private Delegate m_invoker;
            private string m_localName;
            private MethodInfo m_method;
            private CommandClass m_pCommandClass;

            public CommandThunk(CommandClass pCommandClass, string globalName, string localName, MethodInfo command, bool bLisp)
            {
                if (bLisp)
                {
                    this.m_funcNo = s_funcNo;
                    s_funcNo++;
                }
                else
                {
                    this.m_funcNo = -1;
                }
                this.m_method = command;
                this.m_pCommandClass = pCommandClass;
                this.m_globalName = globalName;
                this.m_localName = localName;
                if (bLisp)
                {
                    this.m_invoker = new LispInvokeHandler(this.InvokeLisp);
                }
                else
                {
                    this.m_invoker = new CommandInvokeHandler(this.Invoke);
                }
            }

            public short GetFuncNo()
            {
                return (short)this.m_funcNo;
            }

            public unsafe void* GetFunctionAddress()
            {
                return Marshal.GetFunctionPointerForDelegate(this.m_invoker).ToPointer();
            }

            public Delegate GetDelegate()
            {
                return this.m_invoker;
            }

            public string GetGlobalName()
            {
                return this.m_globalName;
            }

            public string GetLocalName()
            {
                return this.m_localName;
            }

            private void Invoke()
            {
                try
                {
                    // Exceptions from the command are caught and discarded, so none escape through
                    // the delegate.
                    this.m_pCommandClass.Invoke(this.m_method, false);
                }
                catch (Exception)
                {
                }
            }
        }
#endregion
    }
}
