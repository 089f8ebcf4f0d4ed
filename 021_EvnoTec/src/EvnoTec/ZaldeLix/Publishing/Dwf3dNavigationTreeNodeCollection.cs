/*
 * Holds one navigation-tree node, given by that node's Children property.
 */
namespace EvnoTec.ZaldeLix.Publishing
{
  public sealed class Dwf3dNavigationTreeNodeCollection
  {
    private Dwf3dNavigationTreeNode m_node;

    internal Dwf3dNavigationTreeNodeCollection(Dwf3dNavigationTreeNode node)
    {
      m_node = node;
    }
  }
}
