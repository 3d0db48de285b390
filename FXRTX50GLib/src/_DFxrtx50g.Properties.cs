// Properties of the control's dispatch interface that the part's files lacked and the AxHost wrapper (224) reads and writes; DispIds and types as the wrapper names them.
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FXRTX50GLib
{
    public partial interface _DFxrtx50g
    {
        [DispId(-518)] string Caption { get; set; }
        [DispId(-514)] bool Enabled { get; set; }
        [DispId(-512)] StdType.StdFont Font { get; set; }
        [DispId(1)] bool Update { get; set; }
        [DispId(2)] FXRTX50GLib.MousePointerConstants MousePointer { get; set; }
        [DispId(3)] bool ManagePalette { get; set; }
        [DispId(4)] bool Persistence { get; set; }
        [DispId(5)] bool PaintNotify { get; set; }
        [DispId(6)] bool EffectCue { get; set; }
        [DispId(7)] bool EffectIncrement { get; set; }
        [DispId(8)] int ZLevel { get; set; }
        [DispId(9)] string FontName { get; set; }
        [DispId(10)] float FontSize { get; set; }
        [DispId(11)] bool FontBold { get; set; }
        [DispId(12)] bool FontItalic { get; set; }
        [DispId(13)] bool FontStrikethru { get; set; }
        [DispId(14)] bool FontUnderline { get; set; }
        [DispId(15)] bool AutoSize { get; set; }
        [DispId(16)] [ComAliasName("System.UInt32")] uint ForeColor { get; set; }
        [DispId(17)] FXRTX50GLib.enumFont3D Font3D { get; set; }
        [DispId(18)] FXRTX50GLib.enumMEffect MEffect { get; set; }
        [DispId(19)] short MDelay { get; set; }
        [DispId(20)] short MGrain { get; set; }
        [DispId(21)] bool Multitask { get; set; }
        [DispId(22)] FXRTX50GLib.enumDissolve DMode { get; set; }
        [DispId(23)] FXRTX50GLib.enumDEffect DEffect1 { get; set; }
        [DispId(24)] FXRTX50GLib.enumDEffect DEffect2 { get; set; }
        [DispId(25)] FXRTX50GLib.enumDEffect DEffect3 { get; set; }
        [DispId(26)] [ComAliasName("System.UInt32")] uint FontShadowColor { get; set; }
        [DispId(27)] short FontDropX { get; set; }
        [DispId(28)] short FontDropY { get; set; }
        [DispId(29)] short FontBlockSize { get; set; }
        [DispId(30)] short Angle { get; set; }
        [DispId(31)] bool Notify { get; set; }
        [DispId(32)] [ComAliasName("System.UInt32")] uint FontOutlineColor { get; set; }
        [DispId(33)] bool Wand { get; set; }
        [DispId(34)] [ComAliasName("System.UInt32")] uint WandColor { get; set; }
        [DispId(35)] short WandWidth { get; set; }
        [DispId(36)] int NotifyDelay { get; set; }
        [DispId(37)] FXRTX50GLib.enumCancelMode CancelMode { get; set; }
        [DispId(38)] bool FXEnabled { get; set; }
        [DispId(39)] bool Overlay { get; set; }
        [DispId(40)] FXRTX50GLib.enumBackStyle BackStyle { get; set; }
        [DispId(41)] [ComAliasName("System.UInt32")] uint BackColor { get; set; }
        [DispId(42)] bool FXCanceled { get; set; }
        [DispId(43)] FXRTX50GLib.enumLblCapture Capture { get; set; }
        [DispId(44)] short FXError { get; set; }
        [DispId(45)] FXRTX50GLib.enumGradient GStyle { get; set; }
        [DispId(46)] short GSteps { get; set; }
        [DispId(47)] [ComAliasName("System.UInt32")] uint GColor1 { get; set; }
        [DispId(48)] [ComAliasName("System.UInt32")] uint GColor2 { get; set; }
        [DispId(49)] FXRTX50GLib.enumGradient TGStyle { get; set; }
        [DispId(50)] short TGSteps { get; set; }
        [DispId(51)] [ComAliasName("System.UInt32")] uint TGColor1 { get; set; }
        [DispId(52)] [ComAliasName("System.UInt32")] uint TGColor2 { get; set; }
        [DispId(53)] FXRTX50GLib.enumMEffect TEffect { get; set; }
        [DispId(54)] short TGrain { get; set; }
        [DispId(55)] short TDelay { get; set; }
        [DispId(56)] bool TEnabled { get; set; }
        [DispId(57)] FXRTX50GLib.enumTStyle TStyle { get; set; }
        [DispId(58)] [ComAliasName("System.UInt32")] uint TForeColor { get; set; }
        [DispId(59)] [ComAliasName("System.UInt32")] uint TBackColor { get; set; }
        [DispId(60)] FXRTX50GLib.enumDissolve TDMode { get; set; }
        [DispId(61)] FXRTX50GLib.enumDEffect TDEffect1 { get; set; }
        [DispId(62)] FXRTX50GLib.enumDEffect TDEffect2 { get; set; }
        [DispId(63)] FXRTX50GLib.enumDEffect TDEffect3 { get; set; }
        [DispId(64)] bool TOnly { get; set; }
        [DispId(65)] short BOuterWidth { get; set; }
        [DispId(66)] FXRTX50GLib.enumBStyle BOuterStyle { get; set; }
        [DispId(67)] [ComAliasName("System.UInt32")] uint BOuterColor1 { get; set; }
        [DispId(68)] [ComAliasName("System.UInt32")] uint BOuterColor2 { get; set; }
        [DispId(69)] short BInnerWidth { get; set; }
        [DispId(70)] FXRTX50GLib.enumBStyle BInnerStyle { get; set; }
        [DispId(71)] [ComAliasName("System.UInt32")] uint BInnerColor1 { get; set; }
        [DispId(72)] [ComAliasName("System.UInt32")] uint BInnerColor2 { get; set; }
        [DispId(73)] short BorderWidth { get; set; }
        [DispId(74)] [ComAliasName("System.UInt32")] uint BorderColor { get; set; }
        [DispId(75)] FXRTX50GLib.enumForeStyle ForeStyle { get; set; }
        [DispId(76)] int PrinterhDC { get; set; }
        [DispId(77)] int PrinterHeight { get; set; }
        [DispId(78)] int PrinterLeft { get; set; }
        [DispId(79)] int PrinterTop { get; set; }
        [DispId(80)] int PrinterWidth { get; set; }
        [DispId(81)] FXRTX50GLib.enumBackFill BackFill { get; set; }
        [DispId(82)] StdType.StdPicture Picture { get; set; }
        [DispId(83)] FXRTX50GLib.enumPictureAlign PictureAlign { get; set; }
        [DispId(84)] bool PictureVisible { get; set; }
        [DispId(85)] bool Transparent { get; set; }
        [DispId(86)] [ComAliasName("System.UInt32")] uint TransparentColor { get; set; }
        [DispId(87)] short PictureX { get; set; }
        [DispId(88)] short PictureY { get; set; }
        [DispId(89)] short TextX { get; set; }
        [DispId(90)] short TextY { get; set; }
        [DispId(91)] bool Preview { get; set; }
        [DispId(92)] FXRTX50GLib.enumTextAlignment Alignment { get; set; }
        [DispId(93)] short TextW { get; set; }
        [DispId(94)] short TextH { get; set; }
        [DispId(95)] [ComAliasName("System.UInt32")] uint Font3DColor1 { get; set; }
        [DispId(96)] [ComAliasName("System.UInt32")] uint Font3DColor2 { get; set; }
        [DispId(97)] int hBmp { get; set; }
        [DispId(98)] int hPal { get; set; }
        [DispId(99)] StdType.StdPicture MouseIcon { get; set; }
        [DispId(100)] FXRTX50GLib.enumDesignStyle DesignStyle { get; set; }
        [DispId(101)] bool PrinterBanding { get; set; }
        [DispId(102)] bool MultiEffect { get; set; }
        [DispId(103)] bool AutoRedraw { get; set; }
        [DispId(104)] bool EffectInProgress { get; set; }
        [DispId(105)] FXRTX50GLib.enumBorderStyle DrawStyle { get; set; }
        [DispId(106)] short DrawWidth { get; set; }
        [DispId(107)] [ComAliasName("System.UInt32")] uint DrawFillColor { get; set; }
        [DispId(108)] FXRTX50GLib.enumFillStyle DrawFillStyle { get; set; }
        [DispId(109)] FXRTX50GLib.enumDrawMode DrawMode { get; set; }
        [DispId(110)] [ComAliasName("System.UInt32")] uint FGColor1 { get; set; }
        [DispId(111)] [ComAliasName("System.UInt32")] uint FGColor2 { get; set; }
        [DispId(112)] FXRTX50GLib.enumGradient FGStyle { get; set; }
        [DispId(113)] object FXPicture { get; set; }
        [DispId(114)] int hDIB { get; set; }
        [DispId(115)] short FGSteps { get; set; }
        [DispId(116)] StdType.StdPicture Mask { get; set; }
        [DispId(117)] bool EffectMask { get; set; }
        [DispId(118)] short EffectX { get; set; }
        [DispId(119)] short EffectY { get; set; }
        [DispId(120)] short MaskH { get; set; }
        [DispId(121)] short MaskW { get; set; }
        [DispId(122)] FXRTX50GLib.enumUpdateArea UpdateArea { get; set; }
        [DispId(123)] short UpdateX { get; set; }
        [DispId(124)] short UpdateY { get; set; }
        [DispId(125)] short UpdateW { get; set; }
        [DispId(126)] short UpdateH { get; set; }
        [DispId(127)] short EffectStatus { get; set; }
        [DispId(128)] bool OuterBorder { get; set; }
        [DispId(129)] [ComAliasName("System.UInt32")] uint OuterBorderColor { get; set; }
        [DispId(130)] bool FocusBox { get; set; }
        [DispId(131)] FXRTX50GLib.enumPriority EffectPriority { get; set; }
        [DispId(132)] bool FontScale { get; set; }
        [DispId(133)] short FontHeight { get; set; }
        [DispId(134)] short FontWidth { get; set; }
        [DispId(135)] string SN { get; set; }
        [DispId(136)] bool EffectAborted { get; set; }
    }

    public partial class FXRtextClass
    {
        [DispId(-518)] public virtual extern string Caption { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(-514)] public virtual extern bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(-512)] public virtual extern StdType.StdFont Font { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(1)] public virtual extern bool Update { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)] public virtual extern FXRTX50GLib.MousePointerConstants MousePointer { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)] public virtual extern bool ManagePalette { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(4)] public virtual extern bool Persistence { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        // The coclass also has an event of this name, so the property is reached through the interface.
        [DispId(5)] extern bool _DFxrtx50g.PaintNotify { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(6)] public virtual extern bool EffectCue { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(7)] public virtual extern bool EffectIncrement { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(8)] public virtual extern int ZLevel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(9)] public virtual extern string FontName { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(10)] public virtual extern float FontSize { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(11)] public virtual extern bool FontBold { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(12)] public virtual extern bool FontItalic { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(13)] public virtual extern bool FontStrikethru { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(14)] public virtual extern bool FontUnderline { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(15)] public virtual extern bool AutoSize { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(16)] [ComAliasName("System.UInt32")] public virtual extern uint ForeColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(17)] public virtual extern FXRTX50GLib.enumFont3D Font3D { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(18)] public virtual extern FXRTX50GLib.enumMEffect MEffect { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(19)] public virtual extern short MDelay { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(20)] public virtual extern short MGrain { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(21)] public virtual extern bool Multitask { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(22)] public virtual extern FXRTX50GLib.enumDissolve DMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(23)] public virtual extern FXRTX50GLib.enumDEffect DEffect1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(24)] public virtual extern FXRTX50GLib.enumDEffect DEffect2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(25)] public virtual extern FXRTX50GLib.enumDEffect DEffect3 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(26)] [ComAliasName("System.UInt32")] public virtual extern uint FontShadowColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(27)] public virtual extern short FontDropX { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(28)] public virtual extern short FontDropY { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(29)] public virtual extern short FontBlockSize { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(30)] public virtual extern short Angle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        // The coclass also has an event of this name, so the property is reached through the interface.
        [DispId(31)] extern bool _DFxrtx50g.Notify { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(32)] [ComAliasName("System.UInt32")] public virtual extern uint FontOutlineColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(33)] public virtual extern bool Wand { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(34)] [ComAliasName("System.UInt32")] public virtual extern uint WandColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(35)] public virtual extern short WandWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(36)] public virtual extern int NotifyDelay { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(37)] public virtual extern FXRTX50GLib.enumCancelMode CancelMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(38)] public virtual extern bool FXEnabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(39)] public virtual extern bool Overlay { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(40)] public virtual extern FXRTX50GLib.enumBackStyle BackStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(41)] [ComAliasName("System.UInt32")] public virtual extern uint BackColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(42)] public virtual extern bool FXCanceled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(43)] public virtual extern FXRTX50GLib.enumLblCapture Capture { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(44)] public virtual extern short FXError { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(45)] public virtual extern FXRTX50GLib.enumGradient GStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(46)] public virtual extern short GSteps { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(47)] [ComAliasName("System.UInt32")] public virtual extern uint GColor1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(48)] [ComAliasName("System.UInt32")] public virtual extern uint GColor2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(49)] public virtual extern FXRTX50GLib.enumGradient TGStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(50)] public virtual extern short TGSteps { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(51)] [ComAliasName("System.UInt32")] public virtual extern uint TGColor1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(52)] [ComAliasName("System.UInt32")] public virtual extern uint TGColor2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(53)] public virtual extern FXRTX50GLib.enumMEffect TEffect { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(54)] public virtual extern short TGrain { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(55)] public virtual extern short TDelay { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(56)] public virtual extern bool TEnabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(57)] public virtual extern FXRTX50GLib.enumTStyle TStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(58)] [ComAliasName("System.UInt32")] public virtual extern uint TForeColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(59)] [ComAliasName("System.UInt32")] public virtual extern uint TBackColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(60)] public virtual extern FXRTX50GLib.enumDissolve TDMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(61)] public virtual extern FXRTX50GLib.enumDEffect TDEffect1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(62)] public virtual extern FXRTX50GLib.enumDEffect TDEffect2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(63)] public virtual extern FXRTX50GLib.enumDEffect TDEffect3 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(64)] public virtual extern bool TOnly { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(65)] public virtual extern short BOuterWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(66)] public virtual extern FXRTX50GLib.enumBStyle BOuterStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(67)] [ComAliasName("System.UInt32")] public virtual extern uint BOuterColor1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(68)] [ComAliasName("System.UInt32")] public virtual extern uint BOuterColor2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(69)] public virtual extern short BInnerWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(70)] public virtual extern FXRTX50GLib.enumBStyle BInnerStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(71)] [ComAliasName("System.UInt32")] public virtual extern uint BInnerColor1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(72)] [ComAliasName("System.UInt32")] public virtual extern uint BInnerColor2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(73)] public virtual extern short BorderWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(74)] [ComAliasName("System.UInt32")] public virtual extern uint BorderColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(75)] public virtual extern FXRTX50GLib.enumForeStyle ForeStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(76)] public virtual extern int PrinterhDC { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(77)] public virtual extern int PrinterHeight { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(78)] public virtual extern int PrinterLeft { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(79)] public virtual extern int PrinterTop { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(80)] public virtual extern int PrinterWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(81)] public virtual extern FXRTX50GLib.enumBackFill BackFill { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(82)] public virtual extern StdType.StdPicture Picture { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(83)] public virtual extern FXRTX50GLib.enumPictureAlign PictureAlign { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(84)] public virtual extern bool PictureVisible { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(85)] public virtual extern bool Transparent { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(86)] [ComAliasName("System.UInt32")] public virtual extern uint TransparentColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(87)] public virtual extern short PictureX { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(88)] public virtual extern short PictureY { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(89)] public virtual extern short TextX { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(90)] public virtual extern short TextY { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(91)] public virtual extern bool Preview { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(92)] public virtual extern FXRTX50GLib.enumTextAlignment Alignment { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(93)] public virtual extern short TextW { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(94)] public virtual extern short TextH { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(95)] [ComAliasName("System.UInt32")] public virtual extern uint Font3DColor1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(96)] [ComAliasName("System.UInt32")] public virtual extern uint Font3DColor2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(97)] public virtual extern int hBmp { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(98)] public virtual extern int hPal { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(99)] public virtual extern StdType.StdPicture MouseIcon { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(100)] public virtual extern FXRTX50GLib.enumDesignStyle DesignStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(101)] public virtual extern bool PrinterBanding { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(102)] public virtual extern bool MultiEffect { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(103)] public virtual extern bool AutoRedraw { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(104)] public virtual extern bool EffectInProgress { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(105)] public virtual extern FXRTX50GLib.enumBorderStyle DrawStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(106)] public virtual extern short DrawWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(107)] [ComAliasName("System.UInt32")] public virtual extern uint DrawFillColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(108)] public virtual extern FXRTX50GLib.enumFillStyle DrawFillStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(109)] public virtual extern FXRTX50GLib.enumDrawMode DrawMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(110)] [ComAliasName("System.UInt32")] public virtual extern uint FGColor1 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(111)] [ComAliasName("System.UInt32")] public virtual extern uint FGColor2 { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(112)] public virtual extern FXRTX50GLib.enumGradient FGStyle { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(113)] public virtual extern object FXPicture { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(114)] public virtual extern int hDIB { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(115)] public virtual extern short FGSteps { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(116)] public virtual extern StdType.StdPicture Mask { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(117)] public virtual extern bool EffectMask { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(118)] public virtual extern short EffectX { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(119)] public virtual extern short EffectY { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(120)] public virtual extern short MaskH { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(121)] public virtual extern short MaskW { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(122)] public virtual extern FXRTX50GLib.enumUpdateArea UpdateArea { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(123)] public virtual extern short UpdateX { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(124)] public virtual extern short UpdateY { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(125)] public virtual extern short UpdateW { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(126)] public virtual extern short UpdateH { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(127)] public virtual extern short EffectStatus { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(128)] public virtual extern bool OuterBorder { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(129)] [ComAliasName("System.UInt32")] public virtual extern uint OuterBorderColor { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(130)] public virtual extern bool FocusBox { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(131)] public virtual extern FXRTX50GLib.enumPriority EffectPriority { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(132)] public virtual extern bool FontScale { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(133)] public virtual extern short FontHeight { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(134)] public virtual extern short FontWidth { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(135)] public virtual extern string SN { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(136)] public virtual extern bool EffectAborted { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
}
