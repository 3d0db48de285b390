// Properties of the editor's dispatch interface that the part's files lacked and the AxHost wrapper (255) reads and writes; DispIds and types as the wrapper names them.
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace H5ocxLib
{
    public partial interface _DHighEdit
    {
        [DispId(-515)] int hWnd { get; set; }
        [DispId(-514)] bool Enabled { get; set; }
        [DispId(-512)] StdType.IFontDisp Font { get; set; }
        [DispId(-504)] short BorderStyle { get; set; }
        [DispId(-501)] [ComAliasName("System.UInt32")] uint BackColor { get; set; }
        [DispId(1)] bool ReturnsVisible { get; set; }
        [DispId(2)] bool StyleBar { get; set; }
        [DispId(3)] bool Ruler { get; set; }
        [DispId(4)] bool StatusBar { get; set; }
        [DispId(5)] bool PictureAsFrame { get; set; }
        [DispId(6)] bool SpacesVisible { get; set; }
        [DispId(7)] bool TabsVisible { get; set; }
        [DispId(8)] short LineAlign { get; set; }
        [DispId(9)] short LineSpacing { get; set; }
        [DispId(10)] bool LineBreak { get; set; }
        [DispId(11)] short Unit { get; set; }
        [DispId(12)] float LeftMargin { get; set; }
        [DispId(13)] float TopMargin { get; set; }
        [DispId(14)] float RightMargin { get; set; }
        [DispId(15)] float BottomMargin { get; set; }
        [DispId(16)] bool ReadOnly { get; set; }
        [DispId(17)] bool HeadFoot { get; set; }
        [DispId(18)] bool TextSelectable { get; set; }
        [DispId(19)] bool Undo { get; set; }
        [DispId(20)] bool GhostField { get; set; }
        [DispId(21)] bool GhostLine { get; set; }
        [DispId(22)] int FieldBkColor { get; set; }
        [DispId(23)] bool FieldsVisible { get; set; }
        [DispId(24)] bool MenuBar { get; set; }
        [DispId(25)] bool Tabulator { get; set; }
        [DispId(26)] bool FunctionsVisible { get; set; }
        [DispId(27)] bool TextToWindow { get; set; }
        [DispId(28)] bool VerScrollBar { get; set; }
        [DispId(29)] bool HorScrollBar { get; set; }
        [DispId(30)] bool HyperLinksNotify { get; set; }
        [DispId(31)] bool HyperLinksVisible { get; set; }
    }

    public partial class HighEditProClass
    {
        [DispId(-515)] public virtual extern int hWnd { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(-514)] public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        // The coclass also has an event of this name, so the property is reached through the interface.
        [DispId(-512)] extern StdType.IFontDisp _DHighEdit.Font { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(-504)] public virtual extern short BorderStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(-501)] [ComAliasName("System.UInt32")] public virtual extern uint BackColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(1)] public virtual extern bool ReturnsVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)] public virtual extern bool StyleBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)] public virtual extern bool Ruler { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(4)] public virtual extern bool StatusBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(5)] public virtual extern bool PictureAsFrame { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(6)] public virtual extern bool SpacesVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(7)] public virtual extern bool TabsVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(8)] public virtual extern short LineAlign { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(9)] public virtual extern short LineSpacing { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(10)] public virtual extern bool LineBreak { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(11)] public virtual extern short Unit { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(12)] public virtual extern float LeftMargin { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(13)] public virtual extern float TopMargin { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(14)] public virtual extern float RightMargin { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(15)] public virtual extern float BottomMargin { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(16)] public virtual extern bool ReadOnly { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(17)] public virtual extern bool HeadFoot { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(18)] public virtual extern bool TextSelectable { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(19)] public virtual extern bool Undo { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(20)] public virtual extern bool GhostField { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(21)] public virtual extern bool GhostLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(22)] public virtual extern int FieldBkColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(23)] public virtual extern bool FieldsVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(24)] public virtual extern bool MenuBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(25)] public virtual extern bool Tabulator { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(26)] public virtual extern bool FunctionsVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(27)] public virtual extern bool TextToWindow { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(28)] public virtual extern bool VerScrollBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(29)] public virtual extern bool HorScrollBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(30)] public virtual extern bool HyperLinksNotify { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(31)] public virtual extern bool HyperLinksVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
}
