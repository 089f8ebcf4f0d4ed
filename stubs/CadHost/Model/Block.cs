// Stand-in for a block definition of a drawing (AcadBlock, ZcadBlock): its name.
namespace CadHost
{
    public class Block : ZWCAD.ZcadBlock
    {
        internal Block(string name) { Name = name; }

        public string Name { get; private set; }
    }
}
