/*
 * Wraps a display string, an arbitrary payload and the defaults level it belongs to as one tree
 * node, with equality, hashing and ordering all based only on DisplayString. That lets nodes serve
 * as keys in the search model's tree dictionary and be sorted by their text.
 */
using System;

using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public class TreeNodeData : IEquatable<TreeNodeData>, IComparable<TreeNodeData>
    {
        public string DisplayString { get; set; }

        public object TreeData { get; set; }

        public MedicationDefaultTypeEnum TreeDataType { get; private set; }

        public TreeNodeData(string sDisplayString, object obj, MedicationDefaultTypeEnum type)
        {
            DisplayString = sDisplayString;
            TreeData = obj;
            TreeDataType = type;
        }

        public override string ToString()
        {
            return String.Format("{0}; Node:{1}", DisplayString, TreeData.ToString());
        }

        public override int GetHashCode()
        {
            return DisplayString.GetHashCode();
        }

        /// <summary>
        /// Two nodes with the same text but different TreeData or type count as equal, so as
        /// dictionary keys they collide.
        /// </summary>
        public bool Equals(TreeNodeData obj)
        {
            return DisplayString.Equals(obj.DisplayString);
        }

        public override bool Equals(object obj)
        {
            // A null argument yields false; any argument that is not a TreeNodeData throws instead
            // of returning false.
            if(obj==null) return base.Equals(obj);
            if(!(obj is TreeNodeData)) throw new InvalidCastException("The 'obj' argument is not a TreeNodeData object.");
            return Equals(obj as TreeNodeData);
        }

        public int CompareTo(TreeNodeData obj)
        {
            // Uses string.CompareTo, which compares culture-sensitively rather than ordinally.
            return DisplayString.CompareTo(obj.DisplayString);
        }
    }
}
