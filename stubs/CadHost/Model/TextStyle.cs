// Stand-in for a text style of a drawing (AcadTextStyle, ZcadTextStyle): its name.
namespace CadHost
{
    public class TextStyle : ZWCAD.ZcadTextStyle
    {
        internal TextStyle(string name) { Name = name; }

        public string Name { get; private set; }
    }
}
