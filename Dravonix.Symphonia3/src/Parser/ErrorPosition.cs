/*
 * Records where in a message a parse or validation error lies: segment ID and number, text and
 * numerical paths, field position and repetition, and component and subcomponent numbers, with -1
 * meaning not set. The SetFieldIndexes overloads fill these from a field or composite, either by
 * reading its index list or by walking up its parents to the segment. PushIndex and PopIndex
 * adjust component levels as parsing descends and returns. When the object is built with a
 * SegmentSequencesMap, assigning SegmentID also looks up the segment's sequence number.
 */
using System.Diagnostics.CodeAnalysis;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Utils;
using Dravonix.Symphonia3.ParserEvents;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MessageComponents.Generic;

namespace Dravonix.Symphonia3.Parser
{
	internal sealed class ErrorPosition
	{
		internal ErrorPosition()
		{
			commonConstruct();
		}

		internal ErrorPosition(SegmentSequencesMap sequences)
		{
			this.sequences = sequences;
			commonConstruct();
		}
		
		private void commonConstruct()
		{
			segmentID = "";			
			path = "";
			numericalPath = "";
			segmentNumber = -1;
			fieldPosition = -1;
			fieldRepetition = -1;
			componentNumber = -1;
			subcomponentNumber = -1;
			segmentSequenceNumber = -1;
		}

		/// <summary>
		/// Unlike the other constructors, this one skips commonConstruct, so the paths stay null
		/// and the other numbers start at 0 instead of -1.
		/// </summary>
		internal ErrorPosition(string segmentID, int segmentNumber)
		{
            this.segmentID = segmentID;
			this.segmentNumber = segmentNumber;
		}

		internal string Path
		{
			get
			{
				return path;
			}

			set
			{
				path = value;
			}
		}

		internal int SegmentNumber
		{
			get
			{
				return segmentNumber;
			}

			set
			{
				segmentNumber = value;
			}
		}

		internal string NumericalPath
		{
			get
			{
				return numericalPath;
			}

			set
			{
				numericalPath = value;
			}
		}

		internal string SegmentID
		{
			get
			{
				return segmentID;
			}

			set
			{
				this.segmentID = value;
				// The lookup runs only when a map exists, the ID is non-empty and SegmentNumber is
				// already non-negative, so SegmentNumber must be set before SegmentID; otherwise
				// the sequence number becomes -1.
				if (sequences != null && segmentID.Length != 0 && segmentNumber >= 0)
				{
					this.segmentSequenceNumber = sequences.GetSequenceNumber(segmentID);
				}
				else
					this.segmentSequenceNumber = -1;
			}
		}

		internal void SegmentFailedParse(string tag)
		{
			if (sequences != null)
			{
				sequences.RemoveSegment(tag);
			}
		}
		
		internal int SegmentSequenceNumber
		{
			get
			{
				return segmentSequenceNumber;
			}
		}

		internal int FieldPosition
		{
			get
			{
				return fieldPosition;
			}

			set
			{
				fieldPosition = value;
				// Setting a position resets the repetition to 1, and setting the position to -1
				// clears the repetition too.
				fieldRepetition = fieldPosition != -1 ? 1: -1; 
			}
		}

        internal int FieldRepetition
        {
			get
			{
				return fieldRepetition;
			}

			set
			{
				fieldRepetition = value;
			}
		}

		internal int ComponentNumber
		{
			get
			{
				return componentNumber;
			}
		}

        internal int SubComponentNumber
        {
			get
			{
				return subcomponentNumber;
			}
		}

		internal void SetFieldIndexes(FieldBase fld)
		{			
			SegmentImplBase segment = (SegmentImplBase)fld.Segment;			
			fieldPosition = fld.segmentDescendantIndex;
            // A field that cannot repeat takes its indexes straight from FieldIndexes, where [1]
            // is the component and [2] the subcomponent.
            if (segment.SegmentDefn.Fields[fld.SegmentDescendantIndex].maxRepeat == 1)
            {
                fieldRepetition = 1;
                IntList list = fld.FieldIndexes;
                if (list.Count > 1)
                {
                    componentNumber = list[1];
                    if (list.Count > 2)
                        subcomponentNumber = list[2];
                    else
                        subcomponentNumber = -1;
                }
                else
                    componentNumber = subcomponentNumber = -1;
            }
            else
            {
                IntList list = new IntList();
                
                IMessageElement element = fld;
                // Walks up to the segment, collecting each level's ElementIndex innermost first,
                // except that a child of a Repeating node supplies the repetition instead. For a
                // subcomponent the list ends as [subcomponent, component, field], so the component
                // is list[Count-2] and the subcomponent list[Count-3].
                while (!(element is SegmentElement))
                {
                    if (element.Parent.NodeType == ElementNodeType.Repeating)
                        fieldRepetition = element.ElementIndex;
                    else
                        list.AddTail(element.ElementIndex);
                    element = element.Parent;
                }
                if (list.Count > 1)
                {
                    componentNumber = list[list.Count-2];
                    if (list.Count > 2)
                        subcomponentNumber = list[list.Count - 3];
                    else
                        subcomponentNumber = -1;
                }
                else
                    componentNumber = subcomponentNumber = -1;
            }
		}

		internal void SetFieldIndexes(Dravonix.Symphonia3.MessageComponents.Generic.GenericFieldImpl fld)
		{
			fieldRepetition = 1;
			IntList list = fld.FieldIndexes;
			fieldPosition = list[0];
			if (list.Count > 1)
			{
				componentNumber = list[1];
				if (list.Count > 2)
					subcomponentNumber = list[2];
				else
					subcomponentNumber = -1;
			}
			else
				componentNumber = subcomponentNumber = -1;
		}

		internal void SetFieldIndexes(Dravonix.Symphonia3.MessageComponents.Generic.GenericCompositeImpl composite)
		{
			fieldRepetition = 1;
            IntList list = new IntList();
			Dravonix.Symphonia3.MessageComponents.InternalElement composite2 = composite;
			while (!(composite2 is SegmentElement))
			{
				list.AddTail(composite2.ElementIndex);
				composite2 = (Dravonix.Symphonia3.MessageComponents.InternalElement)composite2.Parent;
			}
			// The last entry is the outermost level below the segment, which is the field
			// position.
			fieldPosition = list[list.Count-1];
            if (list.Count > 1)
            {
                componentNumber = list[list.Count - 2];
                if (list.Count > 2)
                    subcomponentNumber = list[list.Count - 3];
                else
                    subcomponentNumber = -1;
            }
            else
                componentNumber = subcomponentNumber = -1;
			// The loop stops on the segment, whose number is set before its ID so that the
			// sequence lookup can run.
			SegmentElement segment = (SegmentElement) composite2;
			SegmentNumber = segment.SegmentNumber;
			SegmentID = segment.Name;
		}

		/// <summary>
		/// Push and pop act like a stack two levels deep: pushing 2, 4 and 7 gives component 2,
		/// subcomponent 4 and pushCount 1, and three pops then clear pushCount, subcomponent and
		/// component in turn.
		/// </summary>
		internal void PushIndex(int index)
		{
			if (-1 == this.componentNumber)
				this.componentNumber = index;
			else if (-1 == this.subcomponentNumber)
				this.subcomponentNumber = index;
			else
				pushCount++;
		}

		internal void PopIndex()
		{
			if (this.pushCount > 0)
				this.pushCount--;
			else if (this.subcomponentNumber != -1)
				this.subcomponentNumber = -1;
			else
				this.componentNumber = -1;
		}

		private SegmentSequencesMap sequences;
		private string path;
		private int segmentNumber;
		private string numericalPath;
		private string segmentID;
		private int segmentSequenceNumber;
		private int fieldPosition;
		private int fieldRepetition;
		private int componentNumber;
		private int subcomponentNumber;
		private int pushCount;
	}
}
