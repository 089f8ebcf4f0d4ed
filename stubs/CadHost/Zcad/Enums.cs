// Stand-in: the ZWCAD enumerations the parts use, with the same codes as the AutoCAD ones.
namespace ZWCAD
{
    public enum ZCAD_COLOR { zcByBlock = 0, zcRed = 1, zcYellow = 2, zcGreen = 3, zcCyan = 4, zcBlue = 5, zcMagenta = 6, zcWhite = 7, zcByLayer = 256 }

    public enum ZCAD_LWEIGHT
    {
        zcLnWtByLwDefault = -3, zcLnWtByBlock = -2, zcLnWtByLayer = -1, zcLnWt000 = 0, zcLnWt005 = 5, zcLnWt009 = 9,
        zcLnWt013 = 13, zcLnWt015 = 15, zcLnWt018 = 18, zcLnWt020 = 20, zcLnWt025 = 25, zcLnWt030 = 30, zcLnWt035 = 35,
        zcLnWt040 = 40, zcLnWt050 = 50, zcLnWt053 = 53, zcLnWt060 = 60, zcLnWt070 = 70, zcLnWt080 = 80, zcLnWt090 = 90,
        zcLnWt100 = 100, zcLnWt106 = 106, zcLnWt120 = 120, zcLnWt140 = 140, zcLnWt158 = 158, zcLnWt200 = 200, zcLnWt211 = 211
    }

    public enum ZcRegenType { zcActiveViewport = 0, zcAllViewports = 1 }

    public enum ZcHorizontalAlignment { zcHorizontalAlignmentLeft = 0, zcHorizontalAlignmentCenter = 1, zcHorizontalAlignmentRight = 2, zcHorizontalAlignmentAligned = 3, zcHorizontalAlignmentMiddle = 4, zcHorizontalAlignmentFit = 5 }
}

namespace ZWCAD
{
    public enum ZcColor { zcByBlock = 0, zcRed = 1, zcYellow = 2, zcGreen = 3, zcCyan = 4, zcBlue = 5, zcMagenta = 6, zcWhite = 7, zcByLayer = 256 }

    public enum ZcDimArrowheadType { zcArrowDefault = 0, zcArrowArchTick = 4, zcArrowOblique = 5 }

    public enum ZcDimLUnits { zcDimLScientific = 1, zcDimLDecimal = 2, zcDimLEngineering = 3, zcDimLArchitectural = 4, zcDimLFractional = 5 }

    /// <summary>
    /// Only precisions zero to two exist here, while the library enumeration runs to eight.
    /// </summary>
    public enum ZcDimPrecision { zcDimPrecisionZero = 0, zcDimPrecisionOne = 1, zcDimPrecisionTwo = 2 }

    public enum ZcDimHorizontalJustification { zcHorzCentered = 0, zcFirstExtensionLine = 1, zcSecondExtensionLine = 2 }

    /// <summary>
    /// Only three of the library's nine attachment points, which are numbered 1 to 9, are defined
    /// here.
    /// </summary>
    public enum ZcAttachmentPoint { zcAttachmentPointTopLeft = 1, zcAttachmentPointMiddleCenter = 5, zcAttachmentPointBottomLeft = 7 }
}
