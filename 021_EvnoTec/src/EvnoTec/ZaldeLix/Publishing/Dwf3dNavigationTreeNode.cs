/*
 * Wraps a native navigation-tree node: the pointer kept by the RXObject base is cast to the native
 * node type, and the write-only IsBlock and IsGroup setters hand their value to native helpers.
 */
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Internal;

namespace EvnoTec.ZaldeLix.Publishing
{
  [Runtime.Wrapper("Ac3dDwfNavTreeNode")]
  public sealed class Dwf3dNavigationTreeNode : RXObject
  {
    internal unsafe Zc3dDwfNavTreeNode* GetImpObj()
    {
      return (Zc3dDwfNavTreeNode*)this.UnmanagedObject.ToPointer();
    }

    internal Dwf3dNavigationTreeNode(System.IntPtr unmanagedPointer, bool autoDelete)
      : base(unmanagedPointer, autoDelete)
    {
    }

    /// <summary>
    /// Each read builds a new collection bound to this node.
    /// </summary>
    public Dwf3dNavigationTreeNodeCollection Children
    {
      get { return new Dwf3dNavigationTreeNodeCollection(this); }
    }

    public unsafe bool IsBlock
    {
      set
      {
                ZcMg3dDwfNavigationTreeNode* pImp = (ZcMg3dDwfNavigationTreeNode*)GetImpObj();
        // A null native pointer raises InvalidOperationException before any native call is made.
        if (pImp == null)
          throw new System.InvalidOperationException();
        Module1.SetNavNodeIsBlock(pImp, value);
      }
    }

    public unsafe bool IsGroup
    {
      set
      {
                ZcMg3dDwfNavigationTreeNode* pImp = (ZcMg3dDwfNavigationTreeNode*)GetImpObj();
        if (pImp == null)
          throw new System.InvalidOperationException();
        Module1.SetNavNodeIsGroup(pImp, value);
      }
    }
  }
}
