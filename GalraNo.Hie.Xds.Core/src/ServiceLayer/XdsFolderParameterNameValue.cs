/*
 * Folder query parameter names as literal strings beginning with $; consts are compiled into
 * callers, so edits need callers rebuilt.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public struct XdsFolderParameterNameValue
    {
        public const string PatientId = "$XDSFolderPatientId";
        public const string Uuid = "$XDSFolderEntryUUID";
        public const string UniqueId = "$XDSFolderUniqueId";
        /// <summary>
        /// Unlike the enum member LastUpdateFrom, these names spell out LastUpdateTime.
        /// </summary>
        public const string LastUpdateTimeFrom = "$XDSFolderLastUpdateTimeFrom";
        public const string LastUpdateTimeTo = "$XDSFolderLastUpdateTimeTo";
        public const string CodeList = "$XDSFolderCodeList";
        public const string Status = "$XDSFolderStatus";
    }
}
