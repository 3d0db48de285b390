using System;

namespace GalraNo.iFX.Data.Entity
{
	/// <summary>
	/// At most one column mapping per property, so each property maps to a single storage column.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property, AllowMultiple = false)]
	public class ColumnAttribute : Attribute
	{
		public ColumnAttribute(string name)
		{
			Name = name;
		}

		/// <summary>
		/// Only this constructor can enable CustomConverter; with the single-name constructor it
		/// stays false unless set by the named property.
		/// </summary>
		public ColumnAttribute(string name, bool customConverter)
		{
			Name = name;
			CustomConverter = customConverter;
		}

		/// <summary>
		/// Gets the name of the column
		/// </summary>
		public string Name { get; private set; }

		/// <summary>
		/// Indicates that a bi-directional converter is available in the entity
		/// for the column  with the naming convention &lt;Propertyname&gt;ToStorage and
		/// &lt;Propertyname&gt;ToConverter.  Only works on properties.
		/// </summary>
		public bool CustomConverter { get; set; }

		/// <summary>
		/// Gets or sets the name of the table that contains the column in its name.
		/// (out of scope columns can be important for generating derived data when there
		/// is no convention.)
		/// </summary>
		public string Table { get; set; }
	}
}
