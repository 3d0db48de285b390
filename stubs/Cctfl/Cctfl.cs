// Stand-in for the workstation's TFL file-format library (Cctfl): saves the TFL file that names a
// patient's test.
using System.IO;

namespace Cctfl
{
    public class TFLFileFormatClass
    {
        public void Save(string FileName, string PatientNumber, string TestNumber)
        {
            File.WriteAllLines(FileName, new[] { "[TFL]", "Patient=" + PatientNumber, "Test=" + TestNumber });
        }
    }
}
