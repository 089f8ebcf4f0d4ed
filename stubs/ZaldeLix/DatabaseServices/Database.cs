// Stand-in: the host's drawing database, as 021 names it (Document.Database); no member is called.
namespace EvnoTec.ZaldeLix.DatabaseServices
{
    public class Database
    {
    }
}
