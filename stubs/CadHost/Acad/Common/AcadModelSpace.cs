// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadModelSpace : System.Collections.IEnumerable
    {
        int Count { get; }
        AcadEntity Item(object Index);
        AcadLine AddLine(object StartPoint, object EndPoint);
        AcadText AddText(string TextString, object InsertionPoint, double Height);
        AcadMText AddMText(object InsertionPoint, double Width, string Text);
        AcadCircle AddCircle(object Center, double Radius);
        AcadPolyline AddPolyline(object VerticesList);
        AcadLWPolyline AddLightWeightPolyline(object VerticesList);
        Acad3DPolyline Add3DPoly(object PointsArray);
        AcadBlockReference InsertBlock(object InsertionPoint, string Name, double Xscale, double Yscale, double Zscale, double Rotation, object Password = null);
        AcadMInsertBlock AddMInsertBlock(object InsertionPoint, string Name, double Xscale, double Yscale, double Zscale, double Rotation, int NumRows, int NumColumns, int RowSpacing, int ColumnSpacing, object Password = null);
    }
}
