// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
// The enumerations the parts use; the values are the hosts' codes (colour index, lineweight in
// hundredths of a millimetre).
namespace Autodesk.AutoCAD.Interop.Common
{
    public enum ACAD_COLOR { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }

    public enum ACAD_LWEIGHT
    {
        acLnWtByLwDefault = -3, acLnWtByBlock = -2, acLnWtByLayer = -1, acLnWt000 = 0, acLnWt005 = 5, acLnWt009 = 9,
        acLnWt013 = 13, acLnWt015 = 15, acLnWt018 = 18, acLnWt020 = 20, acLnWt025 = 25, acLnWt030 = 30, acLnWt035 = 35,
        acLnWt040 = 40, acLnWt050 = 50, acLnWt053 = 53, acLnWt060 = 60, acLnWt070 = 70, acLnWt080 = 80, acLnWt090 = 90,
        acLnWt100 = 100, acLnWt106 = 106, acLnWt120 = 120, acLnWt140 = 140, acLnWt158 = 158, acLnWt200 = 200, acLnWt211 = 211
    }

    public enum AcRegenType { acActiveViewport = 0, acAllViewports = 1 }

    public enum AcHorizontalAlignment { acHorizontalAlignmentLeft = 0, acHorizontalAlignmentCenter = 1, acHorizontalAlignmentRight = 2, acHorizontalAlignmentAligned = 3, acHorizontalAlignmentMiddle = 4, acHorizontalAlignmentFit = 5 }

    public enum AcColor { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }

    public enum AcDimArrowheadType { acArrowDefault = 0, acArrowArchTick = 4, acArrowOblique = 5 }

    public enum AcDimLUnits { acDimLScientific = 1, acDimLDecimal = 2, acDimLEngineering = 3, acDimLArchitectural = 4, acDimLFractional = 5 }

    public enum AcDimPrecision { acDimPrecisionZero = 0, acDimPrecisionOne = 1, acDimPrecisionTwo = 2 }

    public enum AcDimHorizontalJustification { acHorzCentered = 0, acFirstExtensionLine = 1, acSecondExtensionLine = 2 }

    /// <summary>
    /// Only three of AutoCAD's nine attachment points are named, at AutoCAD's codes; another code,
    /// such as 2 for top centre, still casts to this type but has no name here.
    /// </summary>
    public enum AcAttachmentPoint { acAttachmentPointTopLeft = 1, acAttachmentPointMiddleCenter = 5, acAttachmentPointBottomLeft = 7 }
}
