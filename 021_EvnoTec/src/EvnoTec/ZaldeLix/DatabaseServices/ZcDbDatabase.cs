using System.Security.Permissions;
using System.Security;
using Microsoft.Win32;
using System.Windows.Forms.Design;
using IHost = EvnoTec.ZaldeLix.Runtime.IHost;

using EvnoTec.ZaldeLix.ApplicationServices;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.DatabaseServices.Filters;
using EvnoTec.ZaldeLix.EditorInput;
using EvnoTec.ZaldeLix.Geometry;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.DatabaseServices
{
}
namespace EvnoTec.ZaldeLix.ApplicationServices
{
}
