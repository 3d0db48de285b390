/*
 * IDispatch-only COM contract, so late-bound callers reach its four methods and its read-only
 * IsDatabaseModified property through DispIds 1 to 5.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.EMR.Dialogs
{
    [Guid("7DE2857D-B167-42f7-9343-F026EAD3D0D0")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface DocumentSecurityComIface
    {
        [DispId(1)]
        bool ShowDialogCom(int userid);

        [DispId(2)]
        void SetDocumentPath(int userId);

        [DispId(3)]
        void AddFolder(string folderPath);

        [DispId(4)]
        bool IsDatabaseModified
        {
            get;
        }
        [DispId(5)]
        bool TestDocBuilderVersions(bool isWordDocBuilder);
    }
}
