namespace ImageGear.Formats.XMP
{
	/// <summary>
	/// This helper structure is used to serialization/deserialization of 
	/// ImGearXMPArray and ImGearXMPStructure objects.
	/// </summary>
	internal struct NameAndValue
	{
		public string Name;
		public string Value;

		public NameAndValue(string name, string value)
		{
			// string.Copy throws on null, so both the name and the value must be non-null.
			this.Value = string.Copy(value);
			this.Name = string.Copy(name);
		}
	}
}
