// Stand-in: the host's database dictionary, as 021 names it (Document.OpenNamedObjectsDictionary);
// no member is called.
namespace EvnoTec.ZaldeLix.DatabaseServices
{
    public class DBDictionary
    {
    }
}
