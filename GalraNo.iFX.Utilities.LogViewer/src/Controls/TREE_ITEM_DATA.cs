/*
 * Holds one tree item in a fixed layout so it can be marshaled to or from native memory as a
 * single block; fields are laid out in declaration order, so reordering or resizing any field
 * shifts every later offset.
 */
using System.Runtime.InteropServices;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public struct TREE_ITEM_DATA
    {
        public int item_type;
        public int security_level;
        public int signoff_status;
        public int indent_level;

        /// <summary>
        /// ByValTStr stores the string inline in a fixed buffer whose SizeConst counts the
        /// terminating null, so at most 36 characters survive marshaling.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string item_id;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string case_id;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string casemgt_case_id;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string enc_id;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string group_enc_id;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string parent_enc_id;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
        public string cat_id;

        /// <summary>
        /// Size 2 leaves room for a single character plus the terminator.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 2)]
        public string lock_ind;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 2)]
        public string clinical_ind;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 41)]
        public string item_desc;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 5)]
        public string practice_id;


        /// <summary>
        /// The timestamps sit after all the string buffers, so their offsets depend on every
        /// SizeConst above.
        /// </summary>
        public TIMESTAMP_STRUCT enc_timestamp;
        public TIMESTAMP_STRUCT billable_timestamp;

    }
}
