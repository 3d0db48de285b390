/*
 * Nine int-backed constants numbered 0 to 8, with F3D_None as 0 and F3D_OutlineDrop as 8.
 */
namespace FXSHP50GLib
{
    public enum enumFont3D
    {
        F3D_None,
        F3D_RaisedLight,
        F3D_RaisedHeavy,
        F3D_InsetLight,
        F3D_InsetHeavy,
        F3D_DropShadow,
        F3D_BlockShadow,
        F3D_OutlineBlock,
        F3D_OutlineDrop
    }
}
