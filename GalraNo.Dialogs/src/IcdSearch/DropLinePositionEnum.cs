/*
 * Bit flags naming where a drop lands relative to a tree node.
 */
using System;

namespace GalraNo.Dialogs.IcdSearch
{
    [Flags]
    public enum DropLinePositionEnum {
        None = 0x0,
        OnNode = 0x1,
        AboveNode = 0x2,
        BelowNode = 0x4,
        /// <summary>
        /// All is 0x7, so masking it with any single position gives a nonzero result.
        /// </summary>
        All = OnNode | AboveNode | BelowNode
    }
}
