/*
 * Carries one referenced file's path, its text as it is rewritten in place, and its media value.
 */
using System.Collections.Generic;

namespace GalraNo.EMR.PatientEducation
{
    public class NestedFile
	{
		public string FilePath = string.Empty;
		public string Html = string.Empty;
		public string Media = string.Empty;
		
        public List<string> Images = new List<string>();
		public NestedFile()
		{
		}
	}
}
