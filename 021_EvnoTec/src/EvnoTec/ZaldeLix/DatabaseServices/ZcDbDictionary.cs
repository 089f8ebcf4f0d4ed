using System.Security.Permissions;
using System.Security;

namespace EvnoTec.ZaldeLix.DatabaseServices
{
}
