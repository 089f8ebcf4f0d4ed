using System;
using EvnoTec.ZaldeLix.GraphicsInterface;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
	public partial class DocumentLock : IDisposable
	{
		private Document m_pDoc;

		internal DocumentLock(Document documentToBeLocked)
		{
			m_pDoc = documentToBeLocked;
		}

		// The virtual Dispose method allows a derived class 
		// to override and call the base class to dispose of 
		// base class resources.
		protected virtual void Dispose(bool disposing)
		{
			// pyf runs only on explicit disposal, never from a finalizer.
			if (disposing)
			{
				pyf();
			}
		}

		/// <summary>
		/// Disposing the lock runs pyf once; the finalizer is suppressed, so a lock that is never
		/// disposed never reaches pyf.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}
	}
}
