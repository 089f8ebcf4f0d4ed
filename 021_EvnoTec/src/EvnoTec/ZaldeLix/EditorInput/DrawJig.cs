using System.Runtime.CompilerServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.GraphicsInterface;
using EvnoTec.ZaldeLix.Internal;

namespace EvnoTec.ZaldeLix.EditorInput
{
  /// <summary>
  /// A class describing the methods used to provide for 
  /// user input during a user-defined
  /// graphical prompt, where the shape displayed while 
  /// this type of user prompt happens 
  /// has no persistence.
  /// </summary>	
  /// 
  public abstract class DrawJig : Jig
  {
    /// <summary>
    /// Draws viewport-dependent graphics for the jig.
    /// Does nothing by default.
    /// </summary>
    /// <param name="draw">
    /// A reference to the ViewportDraw object in which to draw.
    /// </param>
    protected internal virtual void ViewportDraw(ViewportDraw draw)
    {
    }

     /// <method>
     /// <summary>
     /// This function is used to update the source entity
     /// after getting the input.  This method also defines
     /// the geometry of the entity.
     /// </summary>
     /// <returns>
     /// TRUE if update is successful, FALSE otherwise.
     /// </returns>
     /// </method>
     abstract protected internal bool WorldDraw(WorldDraw draw);

    /// <summary>
    /// Create the unmanaged JigImpl neccessary for native
    /// jigs to interface with drag jigs.
    /// </summary>
    /// <returns></returns>
    private protected override unsafe ZcMgJig* CreateImpJig()
    {
        ZcMgDrawJig* pMem = (ZcMgDrawJig*)Module1.@new(20U);
        ZcMgDrawJig* pImp;
        try
        {
            // Initialization runs only when allocation succeeded. If allocation failed, null is
            // returned.
            pImp = pMem != null ? Module1.jrx(pMem) : null;
        }
        catch
        {
            // If initialization throws, the raw memory is freed before rethrowing, so nothing
            // leaks.
            Module1.delete((void*)pMem);

            throw;
        }
        return (ZcMgJig*)pImp;
    }

  }
}
