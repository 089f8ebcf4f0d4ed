/*
 * Wraps a native transaction manager for the application layer and supplies a transaction type
 * that refreshes graphics after committing. AppTransaction keeps the manager passed to its
 * constructor and returns it through its TransactionManager property. Its Commit runs the base
 * commit first and then asks that manager to flush graphics, so graphics are refreshed only after
 * the commit has returned.
 */
using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Colors;
using EvnoTec.ZaldeLix.GraphicsInterface;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.ApplicationServices;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    ///<summary>
    /// This class implements the TransactionManager object.
    ///</summary>
    [Wrapper("AcTransactionManager")]
    public sealed class TransactionManager : DatabaseServices.TransactionManager
    {
        unsafe internal ZcTransactionManager* GetImpObj()
        {
            IntPtr x = UnmanagedObject;
            return (ZcTransactionManager*)x.ToPointer();
        }

        internal TransactionManager(IntPtr unmanagedObject, [MarshalAs(UnmanagedType.U1)]bool bAutoDelete) : base(unmanagedObject, bAutoDelete)
        {
        }

        /// <summary>
        /// Empty override, so disposing this wrapper leaves the native manager in place.
        /// </summary>
        protected sealed override void DeleteUnmanagedObject()
        {
        }
    }

    /// <summary>
    /// This class overrides the methods of Transaction that interact with the
    /// graphics system
    /// </summary>
    internal sealed class AppTransaction : Transaction
    {
        /// <summary>
        /// Set once by the constructor; if it is null, Commit throws only after the base commit has
        /// run.
        /// </summary>
        private TransactionManager m_mgr;

        protected internal AppTransaction(IntPtr unmanagedPointer, [MarshalAs(UnmanagedType.U1)]bool autoDelete, TransactionManager mgr) : base(unmanagedPointer, autoDelete)
        {
            m_mgr = mgr;
        }

        /// <summary>
        /// If base.Commit throws, FlushGraphics is never reached.
        /// </summary>
        public sealed override void Commit()
        {
            base.Commit();
            ((TransactionManager)TransactionManager).FlushGraphics();
        }
        /// <summary>
        /// Gets the TransactionManager of this transaction
        /// </summary>
        public override EvnoTec.ZaldeLix.DatabaseServices.TransactionManager TransactionManager
        {
            get { return m_mgr; }
        }
    }

}
