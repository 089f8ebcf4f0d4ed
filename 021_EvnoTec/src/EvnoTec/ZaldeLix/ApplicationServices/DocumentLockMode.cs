/*
 * Lists document lock modes; the values are not consecutive (ProtectedAutoWrite is 20), so match
 * the named members exactly.
 */
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public enum DocumentLockMode
	{
		None = 0,
		AutoWrite = 1,
		NotLocked = 2,
		Write = 4,
		ProtectedAutoWrite = 20,
		Read = 32,
		ExclusiveWrite = 64
	}
}
