// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    /// <summary>
    /// Declares only the document members that the parts use; AutoCAD's AcadDocument also has
    /// PaperSpace, Layouts and many more.
    /// </summary>
    public interface AcadDocument
    {
        string Name { get; }
        string FullName { get; }
        string Path { get; }
        AcadModelSpace ModelSpace { get; }
        AcadLayers Layers { get; }
        AcadLayer ActiveLayer { get; set; }
        AcadSelectionSets SelectionSets { get; }
        AcadUtility Utility { get; }
        AcadApplication Application { get; }
        string WindowTitle { get; }
        bool Active { get; }
        AcadBlocks Blocks { get; }
        AcadTextStyles TextStyles { get; }
        object GetVariable(string Name);
        void Save();
        void SaveAs(string FullFileName, object SaveAsType = null, object vSecurityParams = null);
        void Close(object SaveChanges = null, object FileName = null);
        void Activate();
        void SendCommand(string Command);
        void Regen(AcRegenType WhichViewports);
    }
}
