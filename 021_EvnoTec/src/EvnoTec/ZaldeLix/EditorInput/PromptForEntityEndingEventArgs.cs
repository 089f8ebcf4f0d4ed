/*
 * Passes an entity-prompt result to handlers together with the native selection-set service
 * pointer. The result is stored as given, and Dispose leaves it untouched; it only drops the
 * service pointer.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;

  /// <summary>
  /// Summary description for PromptForEntityEndingEventArgs.
  /// </summary>
  public sealed class PromptForEntityEndingEventArgs : EventArgs, IDisposable
  {
    private PromptEntityResult m_result;
    private unsafe ZcEdSelectionSetService* m_selSetService;

    internal unsafe PromptForEntityEndingEventArgs(PromptEntityResult result, ZcEdSelectionSetService* service)
    {
      this.m_result = result;
      this.m_selSetService = service;
    }

    private unsafe void DisposeImp()
    {
      this.m_selSetService = null;
    }

    public PromptEntityResult Result
    {
      get { return this.m_result; }
    }
    /// <summary>
    /// Only an explicit Dispose(true) clears the service pointer; the pointer is not freed here.
    /// </summary>
    protected void Dispose([MarshalAs(UnmanagedType.U1)] bool explicitDisposing)
    {
      if (explicitDisposing)
      {
        this.DisposeImp();
      }
    }

    public void Dispose()
    {
      this.Dispose(true);
      GC.SuppressFinalize(this);
    }
  }
}
