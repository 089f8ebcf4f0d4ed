/*
 * Keeps a process-wide stack of cleanup handlers and runs them, newest first, when the application
 * domain unloads or the process exits. A single static instance subscribes to both events, and
 * AddHandler pushes onto the stack under the same lock that the unload walk takes. Also declares
 * an exception type and the delegate signatures for commands and for Lisp handlers that take a
 * ResultBuffer.
 */
using System;
using System.Windows;
using System.Security.Permissions;
using System.Security;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;

using System.Collections;

namespace ModuleSupport
{
    internal class ModuleUninitializer : Stack
    {
        // Calls handler in LIFO order.
        [SecurityCritical()]
        [PrePrepareMethod()]
        private void
        SingletonDomainUnload(object source, EventArgs arguments)
        {
            // Taking the same lock as AddHandler keeps new registrations from changing the stack
            // while it is walked.
            lock (@lock)
            {
                // A Stack enumerates from the top, so the handler added last runs first.
                IEnumerator enumerator = GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        EventHandler eventHandler = (EventHandler)enumerator.Current;

                        // An exception from a handler ends the loop; the finally still disposes
                        // the enumerator, and leaving the lock block releases the lock.
                        eventHandler(source, arguments);
                    }
                }
                finally
                {
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
            }
        }
        [SecuritySafeCritical()]
        internal void
        AddHandler(EventHandler handler)
        {
            lock (@lock)
            {
                // PrepareDelegate prepares the handler ahead of time for use in a constrained
                // execution region, before it is pushed.
                RuntimeHelpers.PrepareDelegate(handler);
                Push(handler);
            }
        }

        // Singleton uninitializer forces a lock to be taken around
        // uninitializers during unloading.
        [SecuritySafeCritical()]
        private ModuleUninitializer()
        {
            EventHandler target = new EventHandler(SingletonDomainUnload);

            // The same delegate is subscribed to both events, so the handlers run on whichever of
            // them fires.
            AppDomain.CurrentDomain.DomainUnload += target;
            AppDomain.CurrentDomain.ProcessExit += target;
        }

        /// <summary>
        /// The static lock object is shared by AddHandler and the unload walk.
        /// </summary>
        private static object @lock = new object();

        [SecurityCritical()]
        static ModuleUninitializer()
        {
            // The static constructor creates the single instance, and its private constructor
            // performs the event subscriptions.
            _ModuleUninitializer = new ModuleUninitializer();
        }
        internal static ModuleUninitializer _ModuleUninitializer;
    }
    [Serializable]
    internal class OpenMPWithMultipleAppdomainsException : Exception
    {
        /// <summary>
        /// The serialization constructor lets this [Serializable] exception be rebuilt from
        /// serialized data.
        /// </summary>
        protected OpenMPWithMultipleAppdomainsException(
            System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
:
            base(info, context)
        {
        }
        public OpenMPWithMultipleAppdomainsException()
        {
        }
    }
}


/// <summary>
/// Signature for a command callback with no arguments and no result.
/// </summary>
delegate void CommandHandler();

/// <summary>
/// The Lisp handler delegates each take a ResultBuffer and differ only in return type; this one
/// marshals its bool as one byte.
/// </summary>
[return: MarshalAs(UnmanagedType.U1)]
delegate bool LispHandlerBoolean(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate double LispHandlerDouble(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate int LispHandlerInt32(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate object LispHandlerObject(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate EvnoTec.ZaldeLix.DatabaseServices.ObjectId LispHandlerObjectId(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate EvnoTec.ZaldeLix.Geometry.Point3d LispHandlerPoint3d(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate EvnoTec.ZaldeLix.DatabaseServices.TypedValue LispHandlerTypedValue(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);

delegate void LispHandlerVoid(EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer args);
