// Stand-in for the hardware licence key's COM class (Almaz.Almaz3x000004). There is no key on
// this machine: opening the configuration, reading the serial number and reading a block all
// answer with an error code and fill nothing. Nothing passes it.
using System.Runtime.InteropServices;

namespace Almaz
{
    public enum ENUM_OPEN_MODE { OPEN_MODE_SHARED = 0, OPEN_MODE_EXCLUSIVE = 1 }

    [Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4"), ProgId("Almaz.Almaz3x000004")]
    public class Almaz3x000004
    {
        /// <summary>The error code of a missing key.</summary>
        const int NoKey = 1;

        public int OpenCFG(ENUM_OPEN_MODE mode, string cfgFile, int flags) { return NoKey; }
        public int GetSerialNumber(ref object serialNumber) { return NoKey; }
        public int Read(int block, ref object buffer) { return NoKey; }
        public int Close() { return NoKey; }
    }
}
