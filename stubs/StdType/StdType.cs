// Stand-in for the OLE Automation standard types library (StdType): the picture and font interfaces
// that the ActiveX interop parts pass to and from their controls. Declarations only: no COM here.
using System.Runtime.InteropServices;

namespace StdType
{
    [ComImport]
    [Guid("7BF80981-BF32-101A-8BBB-00AA00300CAB")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IPictureDisp
    {
    }

    [ComImport]
    [Guid("BEF6E003-A874-101A-8BBA-00AA00300CAB")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IFontDisp
    {
    }

    [ComImport]
    [Guid("7BF80981-BF32-101A-8BBB-00AA00300CAB")]
    public interface StdPicture : IPictureDisp
    {
    }

    [ComImport]
    [Guid("BEF6E003-A874-101A-8BBA-00AA00300CAB")]
    public interface StdFont : IFontDisp
    {
    }
}
