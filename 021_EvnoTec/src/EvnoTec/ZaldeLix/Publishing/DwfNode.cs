namespace EvnoTec.ZaldeLix.Publishing
{
	/// <summary>
	/// DwfNode provides data used for DWF forensic information about each property.
	/// </summary>
	public sealed class DwfNode
	{
    private int m_nodeId;
    private string m_nodeName;

		/// <summary>
		/// Construct a new DwfNode class
		/// </summary>
		/// <param name="nodeId">The unique node id.</param>
		/// <param name="nodeName">The name of the node.  Can be null.</param>
		public DwfNode(int nodeId, string nodeName)
		{
			m_nodeId = nodeId;
			// A null name is allowed and means the node has no name.
			m_nodeName = nodeName;
		}


    public DwfNode()
    {
      // The default is id 0 with no name.
      this.m_nodeId = 0;
      this.m_nodeName = null;
    }

		/// <summary>
		/// The DWF node id.	
		/// </summary>
    public int NodeId
    {
      get { return m_nodeId; }
      set { m_nodeId = value; }
    }

		/// <summary>
		/// The name of the node, null if node has no name.
		/// </summary>
    public string NodeName
    {
      get { return m_nodeName; }
      set { m_nodeName = value; }
    }
  }
}
