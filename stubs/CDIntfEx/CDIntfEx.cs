// Stand-in for the PDF printer driver's COM interface (CDIntfEx type library): the printer driver itself can't be had,
// so this keeps the settings it is given; nothing is printed to a file by it.
using System;
using System.Collections.Generic;

namespace CDIntfEx
{
    public interface ICDIntfEx
    {
        string DefaultFileName { get; set; }
        int FileNameOptions { get; set; }
        int FileNameOptionsEx { get; set; }
        int ImageOptions { get; set; }
        bool JPEGCompression { get; set; }
        bool SimPostscript { get; set; }
        void DriverInit(string PrinterName);
        void EnablePrinter(string Licensee, string ActivationCode);
        void SetDefaultPrinter();
        void RestoreDefaultPrinter();
        void SetDefaultConfigEx();
        void SetPrinterParamInt(string Param, int Value);
    }

    public class CDIntfExClass : ICDIntfEx
    {
        private readonly Dictionary<string, int> m_Params = new Dictionary<string, int>();
        private string m_PrinterName;

        public string DefaultFileName { get; set; }
        public int FileNameOptions { get; set; }
        public int FileNameOptionsEx { get; set; }
        public int ImageOptions { get; set; }
        public bool JPEGCompression { get; set; }
        public bool SimPostscript { get; set; }

        public void DriverInit(string PrinterName) { m_PrinterName = PrinterName; }
        public void EnablePrinter(string Licensee, string ActivationCode) { }
        public void SetDefaultPrinter() { }
        public void RestoreDefaultPrinter() { }
        public void SetDefaultConfigEx() { m_Params.Clear(); }
        public void SetPrinterParamInt(string Param, int Value) { m_Params[Param] = Value; }
    }
}

namespace CDLib
{
    // The driver's library namespace: 159 imports it, its callers use nothing from it by name.
    internal static class CDLibNamespace { }
}
