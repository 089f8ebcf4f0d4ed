namespace EvnoTec.ZaldeLix.PlottingServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	/// <summary>
	/// Lists matching policies numbered 1 to 4, so zero matches no member.
	/// </summary>
	public enum MatchingPolicy
	{
		MatchDisabled = 1,
		MatchEnabled = 2,
		MatchEnabledCustom = 3,
		MatchEnabledTemporaryCustom = 4
	}
}
