/*
 * Holds one long value that can be read as a bool, int or long. Any nonzero value reads as true,
 * and setting true stores 1.
 */
namespace ArtRendering {
	internal class NumericValue
	{
		internal long value;

		public bool boolValue {
			get {
				if (this.value == 0)
					return false;
				return true;
			}
			set { this.value = value ? 1 : 0; }
		}

		public int intValue {
			get { return (int) this.value; }
			set { this.value = value; }
		}

		public long longValue {
			get { return this.value; }
			set { this.value = value; }
		}


        public NumericValue()
        {
            this.value = 0;
        }
    }
}
