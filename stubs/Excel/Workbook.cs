// Stand-in for the spreadsheet program's automation object (ProgId "Excel.Application"): its workbooks,
// a workbook's sheets, and saving a workbook as an Open XML file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    public class Workbooks
    {
        private readonly ApplicationClass _app;
        private readonly List<Workbook> _books = new List<Workbook>();

        internal Workbooks(ApplicationClass app) { _app = app; }

        // A new workbook of SheetsInNewWorkbook empty sheets; it becomes the active one.
        public Workbook Add(object Template = null)
        {
            Workbook book = new Workbook(_app);
            for (int i = 0; i < Math.Max(1, _app.SheetsInNewWorkbook); i++)
                book.AddSheet(0);
            return Opened(book);
        }

        // Opens a comma-separated text file as a workbook of one sheet named after the file.
        public Workbook Open(object Filename)
        {
            string path = Convert.ToString(Filename);
            if (!File.Exists(path))
                throw new COMException("'" + path + "' could not be found.");
            string name = Path.GetFileNameWithoutExtension(path);
            Workbook book = new Workbook(_app);
            Worksheet sheet = book.AddSheet(0);
            sheet.Name = name.Length > 31 ? name.Substring(0, 31) : name;
            TextImport.Read(path, ',', false, 1, null, sheet, 1, 1, false);
            return Opened(book);
        }

        private Workbook Opened(Workbook book)
        {
            _books.Add(book);
            _app.Active = book;
            return book;
        }

        internal void Closed(Workbook book)
        {
            _books.Remove(book);
            if (_app.Active == book)
                _app.Active = _books.Count > 0 ? _books[_books.Count - 1] : null;
        }

        internal void CloseAll()
        {
            while (_books.Count > 0)
                Closed(_books[_books.Count - 1]);
        }
    }

    public class Workbook
    {
        internal readonly ApplicationClass App;
        internal readonly List<Worksheet> SheetList = new List<Worksheet>();
        private readonly Sheets _sheets;
        private int _added;

        internal Workbook(ApplicationClass app)
        {
            App = app;
            _sheets = new Sheets(this);
        }

        public Worksheet ActiveSheet { get; internal set; }

        public object Sheets(object Index = null)
        {
            return Index == null ? (object)_sheets : _sheets.Item(Index);
        }

        internal Worksheet AddSheet(int position)
        {
            _added++;
            Worksheet sheet = new Worksheet(this, "Sheet" + _added);
            SheetList.Insert(position, sheet);
            ActiveSheet = sheet;
            return sheet;
        }

        // The workbook is written to the file in the Open XML format whatever format is asked for: the
        // older binary format (-4143) is not written here.
        public void SaveAs(object Filename = null, object FileFormat = null)
        {
            string path = Convert.ToString(Filename);
            XlsxWriter.Write(this, path);
        }

        public void SaveCopyAs(object Filename)
        {
            XlsxWriter.Write(this, Convert.ToString(Filename));
        }

        // Closes without saving (the callers save first).
        public void Close(object SaveChanges = null)
        {
            App.Workbooks.Closed(this);
        }
    }

    public class Sheets
    {
        private readonly Workbook _book;

        internal Sheets(Workbook book) { _book = book; }

        public int Count { get { return _book.SheetList.Count; } }

        // By position, from 1.
        internal Worksheet Item(object Index)
        {
            int i = Convert.ToInt32(Index);
            if (i < 1 || i > _book.SheetList.Count)
                throw new COMException("Subscript out of range");
            return _book.SheetList[i - 1];
        }

        // A new sheet before the active one, which it then becomes.
        public Worksheet Add()
        {
            int position = _book.ActiveSheet == null ? 0 : _book.SheetList.IndexOf(_book.ActiveSheet);
            return _book.AddSheet(position);
        }
    }
}
