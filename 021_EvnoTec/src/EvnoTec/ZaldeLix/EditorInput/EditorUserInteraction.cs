/*
 * Starts a user-interaction session for an editor from either a WPF window or a Windows Forms
 * control, and ends it on disposal. Each constructor first requires the supplied window to be the
 * active window. It then allocates a 32-byte native instance and passes it, with the editor's
 * document, to CreateUIHwnd, keeping the result in m_pUI. Disposing, directly or through End,
 * destroys that object and frees its memory, then clears the pointer.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Interop;

namespace EvnoTec.ZaldeLix.EditorInput
{
    public sealed class EditorUserInteraction : IDisposable
    {
        /// <summary>
        /// Null when allocation returned null or after release; ReleaseUnmanagedAutoCadResources
        /// treats null as nothing to free.
        /// </summary>
        private unsafe ZcMgUserInteraction* m_pUI;

        internal unsafe EditorUserInteraction(Editor editor, Window window)
        {
            m_pUI = null;

            if (window == null)
                throw new ArgumentException("Invalid window");

            WindowInteropHelper h = new WindowInteropHelper(window);

            if (h == null)
            {
                throw new ArgumentException("Invalid window");
            }

            // Need to check that the supplied window is the current active window

            if (h.Handle.ToPointer() != (void*)Module1.GetActiveWindow())
            {
                // Raw handles are compared, so any window other than the active one is rejected
                // here.
                throw new ArgumentException("Window is not active");
            }

            // A failed allocation yields a null pointer rather than an exception; the session then
            // holds null and disposing does nothing.
            ZcMgUserInteraction* ptr = (ZcMgUserInteraction*)CLRInterface.CreateClInstance(32);
            try
            {
                if (ptr == null)
                    m_pUI = null;
                else
                    m_pUI = Module1.CreateUIHwnd(ptr, editor.Document.GetImpObj(), true);
            }
            catch
            {
                // CreateUIHwnd threw, so m_pUI never took the allocation; it is freed here before
                // the exception is rethrown.
                if (ptr != null)
                {
                    Module1.DestroyClInstance((void*)ptr);
                }
                throw;
            }
        }

        internal unsafe EditorUserInteraction(Editor editor, System.Windows.Forms.Control modalForm)
        {
            m_pUI = null;

            // Need to check that the supplied form is the current active window

            if (modalForm.Handle.ToPointer() != (void*)Module1.GetActiveWindow())
            {
                throw new ArgumentException("Form is not active");
            }

            ZcMgUserInteraction* ptr = (ZcMgUserInteraction*)CLRInterface.CreateClInstance(32);
            try
            {
                if (ptr == null)
                    m_pUI = null;
                else
                    m_pUI = Module1.CreateUIHwnd(ptr, editor.Document.GetImpObj(), true);
            }
            catch
            {
                if (ptr != null)
                {
                    Module1.DestroyClInstance((void*)ptr);
                }
                throw;
            }
        }

        /// <summary>
        /// Releases the Unmanaged Runtime Library's resources
        /// </summary>
        private unsafe void ReleaseUnmanagedAutoCadResources()
        {
            ZcMgUserInteraction* ptr = m_pUI;
            if (ptr != null)
            {
                ZcMgUserInteraction* pObj = ptr;
                // Destroy runs before DestroyClInstance, so the object is torn down before its
                // memory is returned.
                Module1.Destroy(pObj);
                Module1.DestroyClInstance((void*)pObj);
                // Clearing the field makes a second Dispose or End do nothing.
                m_pUI = null;
            }
        }

        /// <summary>
        /// Ends the user interaction session, releasing the editor focus.
        /// </summary>
        public void End()
        {
            if (this != null)
                ((IDisposable)this).Dispose();
        }

        /// <summary>
        /// Releases the unmanaged resources when disposing
        /// </summary>
        protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                ReleaseUnmanagedAutoCadResources();
            }
        }

        /// <summary>
        /// Implements the interface IDisposable
        /// </summary>
        public void Dispose()
        {
            // Native resources are released only on this path, through Dispose(true).
            Dispose(true);
            // Prevent further finalization
            System.GC.SuppressFinalize(this);
        }
    }
}
