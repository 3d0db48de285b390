/*
 * Segment object that stores a data value and its text after initialising its base through TB or
 * UB.
 */
namespace A
{

	internal class WMD : LFD, VLD
	{
		private MRD segmentData;
		private string segmentText;

		/// <summary>
		/// Leaves data and text null until GD or HD is called. Both methods can also reinitialise
		/// an existing instance.
		/// </summary>
		public WMD() { }
		public WMD(string name, bool firstFlag, bool secondFlag, MRD data, string text)
		{
			GD(name, firstFlag, secondFlag, data, text);
		}
		public WMD(string name, string secondName, bool firstFlag, bool secondFlag, MRD data, string text)
		{
			this.HD(name, secondName, firstFlag, secondFlag, data, text);
		}

		public string FD { get { return this.segmentText; } }
		public void GD(string name, bool firstFlag, bool secondFlag, MRD data, string text)
		{
			this.TB(name, firstFlag, secondFlag);
			this.segmentData	= data;
			this.segmentText	= text;
		}
		public void HD(string name, string secondName, bool firstFlag, bool secondFlag, MRD data, string text)
		{
			this.UB(name, secondName, firstFlag, secondFlag);
			this.segmentData			= data;
			this.segmentText			= text;
		}
	}
}
