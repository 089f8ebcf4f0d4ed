// Stand-in: the ZWCAD COM names that the parts call. Each is the AutoCAD name of the same thing
// (it inherits it), so one stand-in object serves both hosts' types over the one drawing model.
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace ZWCAD
{
    public interface ZcadApplication : AcadApplication { }
    public interface ZcadDocument : AcadDocument { }
    public interface ZcadDocuments : AcadDocuments { }
    public interface ZcadUtility : AcadUtility { }
    public interface ZcadSelectionSet : AcadSelectionSet { }
    public interface ZcadSelectionSets : AcadSelectionSets { }
    public interface ZcadObject : AcadObject { }
    public interface ZcadEntity : ZcadObject, AcadEntity { }
    public interface ZcadLine : ZcadEntity, AcadLine { }
    public interface ZcadText : ZcadEntity, AcadText { }
    public interface IZcadText : ZcadText { }
    public interface ZcadMText : ZcadEntity, AcadMText { }
    public interface ZcadCircle : ZcadEntity, AcadCircle { }
    public interface ZcadPolyline : ZcadEntity, AcadPolyline { }
    public interface ZcadLWPolyline : ZcadEntity, AcadLWPolyline { }
    public interface Zcad3DPolyline : ZcadEntity, Acad3DPolyline { }
    public interface ZcadMInsertBlock : ZcadEntity, AcadMInsertBlock { }
    public interface ZcadModelSpace : AcadModelSpace { }
    public interface IZcadModelSpace : ZcadModelSpace, IAcadModelSpace { }
    public interface ZcadLayer : AcadLayer { }
    public interface ZcadLayers : AcadLayers { }
    public interface ZcadArc : ZcadEntity, AcadArc { }
    public interface ZcadEllipse : ZcadEntity, AcadEllipse { }
    public interface ZcadHatch : ZcadEntity, AcadHatch { }
    public interface ZcadDimension : ZcadEntity, AcadDimension { }
    public interface ZcadDimAligned : ZcadDimension, AcadDimAligned { }
    public interface IZcadDimAligned : ZcadDimAligned { }
    public interface ZcadDimRotated : ZcadDimension, AcadDimRotated { }
    public interface ZcadDimAngular : ZcadDimension, AcadDimAngular { }
    public interface ZcadDimDiametric : ZcadDimension, AcadDimDiametric { }
    public interface ZcadMLine : ZcadEntity, AcadMLine { }
    public interface ZcadLeader : ZcadEntity, AcadLeader { }
    public interface Zcad3DFace : ZcadEntity, Acad3DFace { }
    public interface Zcad3DSolid : ZcadEntity, Acad3DSolid { }
    public interface ZcadBlock : AcadBlock { }
    public interface ZcadBlocks : AcadBlocks { }
    public interface ZcadTextStyle : AcadTextStyle { }
    public interface ZcadTextStyles : AcadTextStyles { }
    public interface ZcadShape : ZcadEntity, AcadShape { }
    public interface ZcadRasterImage : ZcadEntity, AcadRasterImage { }
    public interface ZcadHyperlink : AcadHyperlink { }

    /// <summary>
    /// In this stub, new ZcadZcCmColor() builds a CadHost.Colour in the same process through the
    /// CoClass attribute. With the library, the colour object comes from the host's COM server.
    /// </summary>
    [ComImport, Guid("6B84A9D3-5C2E-4B57-9E47-7B1E1F0C0A02"), CoClass(typeof(CadHost.Colour))]
    public interface ZcadZcCmColor : AcadAcCmColor { }
}
