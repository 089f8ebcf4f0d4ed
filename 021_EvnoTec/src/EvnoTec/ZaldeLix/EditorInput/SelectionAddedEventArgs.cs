/*
 * Passes a selection addition to handlers. The whole selection and the newly added subset are each
 * wrapped with the service pointer in a marshalled selection set, and the integer flags are cast
 * to SelectionFlags. Dispose disposes both wrappers and drops the service pointer, so the sets
 * returned by AddedObjects and Selection are disposed along with this object.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
  using System;
  using System.Runtime.InteropServices;
  using EvnoTec.ZaldeLix.DatabaseServices;
  using EvnoTec.ZaldeLix.Runtime;


  /// <summary>
  /// Summary description for SelectionAddedEventArgs.
  /// </summary>
  public sealed class SelectionAddedEventArgs : EventArgs, IDisposable
  {
    private SelectionSetEventContextMarshalled m_addedObjects;
    private SelectionFlags m_flags;
    private SelectionSetEventContextMarshalled m_selection;
    private unsafe ZcEdSelectionSetService* m_selSetService;

    internal unsafe SelectionAddedEventArgs(int ssgetFlags, ZcEdSelectionSetService* service, kc* selectionSet, kc* subSelectionSet)
    {
      // The added subset is wrapped with true and the full selection with false;
      // SelectionRemovedEventArgs uses the same pairing.
      this.m_addedObjects = new SelectionSetEventContextMarshalled(subSelectionSet, service, true);
      this.m_flags = (SelectionFlags) ssgetFlags;
      this.m_selection = new SelectionSetEventContextMarshalled(selectionSet, service, false);
      this.m_selSetService = service;
    }

    /// <summary>
    /// Disposes the added subset first, then the full selection, and finally clears the service
    /// pointer.
    /// </summary>
    private unsafe void DisposeImp()
    {
      IDisposable disposable;
      if ((disposable = this.m_addedObjects) != null)
      {
        disposable.Dispose();
      }
      if ((disposable = this.m_selection) != null)
      {
        disposable.Dispose();
      }
      this.m_selSetService = null;
    }

    public SelectionSet AddedObjects
    {
      get { return this.m_addedObjects; }
    }

    public SelectionFlags Flags
    {
      get { return this.m_flags; }
    }

    public SelectionSet Selection
    {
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
