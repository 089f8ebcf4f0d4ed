// Stand-in for the model space (continued): references raster images (the file is not read).
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class EntityCollection
    {
        public AcadRasterImage AddRaster(string imageFileName, object InsertionPoint, double ScaleFactor, double RotationAngle)
        {
            if (!System.IO.File.Exists(imageFileName)) throw new System.IO.FileNotFoundException(imageFileName);
            Entity e = Entity.Create(owner, "AcDbRasterImage", InsertionPoint);
            e.ImageFile = imageFileName;
            e.ScaleFactor = ScaleFactor;
            e.Rotation = RotationAngle;
            return e;
        }
    }
}
