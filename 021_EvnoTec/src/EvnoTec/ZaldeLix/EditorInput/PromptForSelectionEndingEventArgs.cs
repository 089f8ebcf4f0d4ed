/*
 * Passes the end state of a selection prompt to handlers. The integer flags are cast to
 * SelectionFlags, and the native selection set is wrapped with the service pointer in a marshalled
 * selection set, which Selection exposes. Dispose disposes that wrapper and drops the service
 * pointer.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.DatabaseServices;
  using Zcad;

  /// <summary>
  /// Summary description for PromptForSelectionEndingEventArgs.
  /// </summary>
  public sealed class PromptForSelectionEndingEventArgs : EventArgs, IDisposable
  {
    private SelectionFlags m_flags;
    private SelectionSetEventContextMarshalled m_selection;
    private unsafe ZcEdSelectionSetService* m_selSetService;

    internal unsafe PromptForSelectionEndingEventArgs(Zcad.PromptStatus returnStatus, int ssgetFlags, ZcEdSelectionSetService* service, kc* selectionSet)
    {
      // The cast keeps the raw bits, so flag values with no named SelectionFlags member pass
      // through unchanged.
      this.m_flags = (SelectionFlags) ssgetFlags;
      // Built with false as the third argument, the same as the full selection in the added and
      // removed event args, whose subsets use true.
      this.m_selection = new SelectionSetEventContextMarshalled(selectionSet, service, false);
      this.m_selSetService = service;
    }

    private unsafe void DisposeImp()
    {
      IDisposable disposable;
      if ((disposable = this.m_selection) != null)
      {
        disposable.Dispose();
      }
      this.m_selSetService = null;
    }

    public SelectionFlags Flags
    {
      get { return this.m_flags; }
    }

    public SelectionSet Selection
    {
      // The marshalled wrapper is returned as a SelectionSet, and it is the same object that
      // Dispose disposes.
      get { return this.m_selection; }
    }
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
