/*
 * Rebuilds a field's per-instance settings from records collected with addFieldInstance.
 * processUpdate replaces field.Instances, then replays the records as a depth-first walk over the
 * field's composite. The walk uses an index path and a stack of enclosing composites. Records must
 * therefore be added in walk order, with each descent into a composite closed by a -2 record.
 */
using System.Collections;

using Dravonix.Utils;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Implementation;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.Definition
{
	internal sealed class UpdateCompositeFieldInstances : IUpdateFieldDefn
	{
		private ArrayList data;
		public UpdateCompositeFieldInstances()
		{
			data = new ArrayList();
		}

		public void processUpdate(FieldDefn field)
		{
			field.Instances = FieldInstancesControl.createFieldInstances(field.composite);
			System.Collections.Stack s = new System.Collections.Stack();

			CompositeDefn cur = field.composite;
			IntList path = new IntList();
			for (int i = 0; i < data.Count; i++)
			{
				InstanceData inst = (InstanceData)data[i];
				// A -2 record closes the composite entered last, restoring its parent and dropping
				// its index from the path.
				if (inst.index == -2)
				{
					path.RemoveTail();
					cur = (CompositeDefn)s.Pop();
				}

				else
				{
					path.AddTail(inst.index);
					if (cur.getField(inst.index).fieldType == FieldDefn.FieldType.Basic)
					{
						// For records [1, 0, -2] where field 1 is a composite, the basic field
						// gets its instance at path [1, 0], then the path falls back to [1].
						field.Instances.addFieldInstance(path,
							inst.flags, inst.defaultValue,
							inst.formatter, inst.validationTable, inst.required,
							inst.hidden, null, null, inst.minlength, inst.maxlength);

						// pop it off again to make recursion simpler
						path.RemoveTail();
					}
					else
					{
				
						s.Push(cur);
						cur = cur.getField(inst.index).composite;
						
						// A composite gets its own entry only when it carries flags; its index
						// stays on the path until its -2 record.
						if (inst.flags != FieldInstancesControl.DataFlags.None)
						{
							field.Instances.addFieldInstance(path,
									inst.flags, inst.defaultValue,
									inst.formatter, inst.validationTable, inst.required,
									inst.hidden, null, null, inst.minlength, inst.maxlength);
						}
					}

				}
			}
		}

		internal void addFieldInstance(InstanceData instance)
		{
			data.Add(instance);
		}

		internal class InstanceData
		{
			public int index = 0;
			public FieldInstancesControl.DataFlags flags = FieldInstancesControl.DataFlags.None;
			public string defaultValue = null;
			public string formatter = null;
			public string validationTable = null;
			public bool required = false;
			public bool hidden = false;
			public int minlength;
			public int maxlength;
		}
	}
}
