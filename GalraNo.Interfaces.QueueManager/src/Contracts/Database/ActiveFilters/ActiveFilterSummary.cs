/*
 * Holds one active grid filter: the field alias, the filter text and its data type. TableName and
 * ColumnName start empty and are filled through their setters; DataType can only be set by the
 * constructor, and the parameterless one leaves it null.
 */
using System;

namespace  GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters
{
	public class ActiveFilterSummary
	{
		public ActiveFilterSummary() : this(string.Empty, string.Empty, null) { }

		public ActiveFilterSummary(string theFieldAlias, string theFilterValue, Type theDataType)
		{
			FieldAlias = theFieldAlias;
			FilterValue = theFilterValue;
			DataType = theDataType;
			TableName = string.Empty;
			ColumnName = string.Empty;
		}

		public string FilterValue { get; set; }

		public string FieldAlias { get; set; }

		public Type DataType { get; private set; }

		public string TableName { get; set; }

		public string ColumnName { get; set; }
	}
}
