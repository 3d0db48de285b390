/*
 * Public types for detection results and named format options. IGDetectData carries metadata found
 * while detecting a file. ImGearControlParameter is a named value with a default, and its type is
 * fixed at creation. ImGearFormatParameters is an ordered list of those parameters that callers
 * can look up by name or index, reset together, but not add to.
 */
namespace ImageGear.Formats
{
    using ImageGear.Core;
    using System.Collections;
    using Codecs;
    using App.Metadata;
    using System;

    [Obsolete("IGDetectData is an internal class which will be removed from the public API in a future release.")]
    public class IGDetectData
    {
        public ImGearMetadataHead Metadata;
        public ImGearMetadataHead DocumentMetadata;

        public IGDetectData()
        {
            this.Metadata = null;
            this.DocumentMetadata = null;
        }

        /// <summary>
        /// Stores a clone of the tree under a new head of the given format, so later changes to
        /// MetadataTree do not reach this object. DocumentMetadata stays null.
        /// </summary>
        public IGDetectData(ImGearMetadataTree MetadataTree, ImGearMetadataFormats MetadataFormat)
        {
            ImGearMetadataHead head = new ImGearMetadataHead(MetadataFormat);
            head.Child = MetadataTree.Clone();

            this.Metadata = head;
        }
    }

    public sealed class ImGearControlParameter
	{
        private string name;
        private object currentValue;
        private object defaultValue;

        public string Name
		{
			get
			{
				return this.name;
			}
		}

        public object Value
		{
			get
			{
				return this.currentValue;
			}
			// The new value must have exactly the same runtime type as the current one, with no
			// conversion. Example: an int parameter set to a long throws INVALID_TYPE.
			set
			{
				if (!value.GetType().Equals(this.currentValue.GetType()))
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE);
				}
				this.currentValue = value;
			}
		}

        public object GetDefaultValue()
        {
            return this.defaultValue;
        }

        public void SetToDefault()
        {
            this.currentValue = this.defaultValue;
        }

        /// <summary>
        /// The current value and the default start as the same object, and the default fixes the
        /// type that Value accepts.
        /// </summary>
        internal ImGearControlParameter(string name, object defValue)
		{
			this.name = name;
			this.currentValue = (this.defaultValue = defValue);
		}
	}

    public sealed class ImGearFormatParameters : IEnumerable
	{
		private ArrayList parameters = new ArrayList();
        internal ImGearFormatParameters()
        {
            
        }

        public int Count
		{
			get
			{
				return this.parameters.Count;
			}
		}

        /// <summary>
        /// Internal, so only the library fills the list. Names are not checked for duplicates.
        /// </summary>
        internal void Add(ImGearControlParameter parameter)
		{
			this.parameters.Add(parameter);
		}

        /// <summary>
        /// Linear search using case-sensitive string equality. With duplicate names the first one
        /// added wins, and an unknown name raises PARAMETER_HAS_INVALID_VALUE.
        /// </summary>
        public ImGearControlParameter GetByName(string name)
		{
			foreach (ImGearControlParameter parameter in this.parameters)
			{
				if (parameter.Name == name)
				{
					return parameter;
				}
			}
			ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Parameter with such name doesn't exist.");
			return null;
		}

        public ImGearControlParameter this[int index]
		{
			get
			{
				// Only the upper bound is checked here. A negative index goes on to ArrayList,
				// which throws ArgumentOutOfRangeException.
				if (index < this.parameters.Count)
				{
					return (ImGearControlParameter)this.parameters[index];
				}
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Index is out of boundaries.");
				return null;
			}
		}

        /// <summary>
        /// Resets each parameter in place to its own default.
        /// </summary>
        public void SetToDefault()
		{
			foreach (ImGearControlParameter parameter in this.parameters)
			{
				parameter.SetToDefault();
			}
		}

        public IEnumerator GetEnumerator()
        {
            return this.parameters.GetEnumerator();
        }
    }
}
