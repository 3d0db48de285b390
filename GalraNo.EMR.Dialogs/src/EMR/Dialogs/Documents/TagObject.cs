using System.Collections;

namespace GalraNo.EMR.Dialogs.Documents
{
	/// <summary>
	/// This is a standard helper class used to store a string and a linked value
	/// while still being able to populate it will a simple ToString operator.
	/// </summary>
	public class TagObject
	{
		private object _value;
		private object _data;
		private ArrayList _dataArray;

		public TagObject ()
		{
			Clear ();
		}

		public TagObject ( object Value, object data, ArrayList dataArray )
		{
			Clear ();
			_value = Value;
			_data = data;
			_dataArray = dataArray;
		}

		public void Clear()
		{
			_value = null;
			_data = null;
			_dataArray = null;
		}

		public object Value
		{
			get{return _value;}
			set{_value = value;}
		}

		public object Data
		{
			get{return _data;}
			set{_data = value;}
		}

		public ArrayList DataArray
		{
			get{return _dataArray;}
			set{_dataArray = value;}
		}

		/// <summary>
		/// Returns the value as a string
		/// </summary>
		public override string ToString ()
		{
			// Throws if no value has been set, so a TagObject must have a Value before it is
			// displayed.
			return _value.ToString ();
		}

		/// <summary>
		/// static function to build a TagObject []
		/// </summary>
		public static TagObject [] BuildArray( ArrayList arrayList )
		{
			// An empty list gives null, not an empty array, so callers must check for null.
			if( arrayList.Count > 0 )
			{
				TagObject [] Tags = new TagObject [ arrayList.Count ];

				for( int i = 0; i < arrayList.Count; i ++ ) 
					Tags [ i ] = (TagObject) arrayList[ i ];

				// The source list is emptied once copied, so the caller cannot reuse its contents.
				arrayList.Clear();
				return Tags;
			}
			return null;
		}
	}
}
