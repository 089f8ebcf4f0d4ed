/*
 * Runs command methods on one object per document. The first call in the active document creates
 * an instance of the method's reflected type through Factory.Create and caches it, and later calls
 * in that document reuse it. When a document is about to be destroyed, its instance is disposed if
 * it is IDisposable and then removed. Disposing unhooks that event before base cleanup.
 */
using System;
using System.Reflection;
using System.Collections.Generic;
using EvnoTec.ZaldeLix.ApplicationServices;
using System.Runtime.ExceptionServices;

namespace EvnoTec.ZaldeLix.Runtime
{
    class PerDocumentCommandClass : CommandClass
    {
        Dictionary<Document, object> m_map;

        public PerDocumentCommandClass()
        {
            // If anything throws before bSuccess is set, the finally block disposes the base so
            // the partly built object is destroyed.
            bool bSuccess = false;
            try
            {
                m_map = new Dictionary<Document, object>();

                Application.DocumentManager.DocumentToBeDestroyed += OnDocumentToBeDestroyed;
                bSuccess = true;
            }
            finally
            {
                if (!bSuccess)
                    base.Dispose(true);
            }
        }

        private void RemoveDocumentHandler()
        {
            Application.DocumentManager.DocumentToBeDestroyed -= OnDocumentToBeDestroyed;
        }

        public override void Invoke(MethodInfo mi, bool bLispFunction)
        {
            object instance = null;
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (!m_map.TryGetValue(doc, out instance))
            {
                instance = EvnoTec.ZaldeLix.Runtime.Factory.Create(mi.ReflectedType);
                m_map.Add(doc, instance);
            }
            InvokeWorkerWithExceptionFilter(mi, instance, bLispFunction);
        }

        public virtual void OnDocumentToBeDestroyed(object sender, DocumentCollectionEventArgs e)
        {
            object instance = null;
            if (m_map.TryGetValue(e.Document, out instance))
            {
                IDisposable d = instance as IDisposable;
                if (d != null)
                {
                    d.Dispose();
                }
                // The entry is removed after disposal, so a later command in a new document
                // creates a fresh instance.
                m_map.Remove(e.Document);
            }
        }

        [HandleProcessCorruptedStateExceptions]
        unsafe protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // The try/finally makes base.Dispose run even if unsubscribing throws.
                try
                {
                    this.RemoveDocumentHandler();
                }
                finally
                {
                    base.Dispose(true);
                }
            }
            else
            {
                base.Dispose(false);
            }
        }
    }
}
