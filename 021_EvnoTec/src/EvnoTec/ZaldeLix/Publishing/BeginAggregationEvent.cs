namespace EvnoTec.ZaldeLix.Publishing
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Declares the handler signature for the begin-aggregation publishing event.
	/// </summary>
	public delegate void BeginAggregationEventHandler(object sender, BeginAggregationEventArgs e);
}
