/*
 * Passes a removal from a selection to handlers. The whole selection and the removed subset are
 * wrapped as marshalled selection sets, the integer flags are cast to SelectionFlags, and two
 * native index pointers are kept as given. Dispose disposes both wrappers and clears the index
 * pointers without freeing them.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.DatabaseServices;
  using EvnoTec.ZaldeLix.Runtime;

  /// <summary>
  /// Summary description for SelectionRemovedEventArgs.
  /// </summary>
  public sealed class SelectionRemovedEventArgs : EventArgs, IDisposable
  {
    private SelectionFlags m_flags;
    /// <summary>
    /// Borrowed native pointers stored exactly as passed; no property of this class exposes them.
    /// </summary>
    private unsafe kg* m_pRemoveIndeces;
    private unsafe ud* m_pRemoveSubentIndeces;
    private SelectionSetEventContextMarshalled m_removedObjects;
    private SelectionSetEventContextMarshalled m_selection;

    internal unsafe SelectionRemovedEventArgs(int ssgetFlags, ZcEdSelectionSetService* service, kc* selectionSet, kc* subSelectionSet, kg* removeIndexes, ud* removeSubentIndeces)
    {
      this.m_flags = (SelectionFlags) ssgetFlags;
      this.m_selection = new SelectionSetEventContextMarshalled(selectionSet, service, false);
      // Uses the same argument pairing as SelectionAddedEventArgs: true for the subset and false
      // for the full selection.
      this.m_removedObjects = new SelectionSetEventContextMarshalled(subSelectionSet, service, true);
      this.m_pRemoveIndeces = removeIndexes;
      this.m_pRemoveSubentIndeces = removeSubentIndeces;
    }

    /// <summary>
    /// Disposes the removed subset before the full selection, then clears both index pointers.
    /// </summary>
    private unsafe void DisposeImp()
    {
      IDisposable disposable;
      if ((disposable = this.m_removedObjects) != null)
      {
        disposable.Dispose();
      }
      if ((disposable = this.m_selection) != null)
      {
        disposable.Dispose();
      }
      this.m_pRemoveIndeces = null;
      this.m_pRemoveSubentIndeces = null;
    }

    public SelectionFlags Flags
    {
      get { return this.m_flags; }
    }

    public SelectionSet RemovedObjects
    {
      get { return this.m_removedObjects; }
    }

    public SelectionSet Selection
    {
      get { return this.m_selection; }
    }
    /// <summary>
    /// Only Dispose(true) runs the cleanup; false leaves the wrappers and pointers as they are.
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
