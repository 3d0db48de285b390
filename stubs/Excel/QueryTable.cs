// Stand-in for the spreadsheet program's automation object (ProgId "Excel.Application"): a sheet's query
// tables over a text file ("TEXT;<path>"), whose Refresh imports the delimited file into the sheet.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Microsoft.Office.Interop.Excel
{
    public class QueryTables
    {
        private readonly Worksheet _sheet;
        private readonly List<QueryTable> _tables = new List<QueryTable>();

        internal QueryTables(Worksheet sheet) { _sheet = sheet; }

        public QueryTable Add(object Connection, object Destination, object Sql = null)
        {
            string connection = Convert.ToString(Connection);
            if (!connection.StartsWith("TEXT;", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Only text query tables are supported here: " + connection);
            Range destination = (Range)Destination;
            QueryTable table = new QueryTable(destination, connection.Substring(5));
            _tables.Add(table);
            return table;
        }
    }

    public class QueryTable
    {
        private readonly Range _destination;
        private readonly string _file;

        internal QueryTable(Range destination, string file)
        {
            _destination = destination;
            _file = file;
        }

        public object FieldNames { get; set; } = true;
        public object RowNumbers { get; set; } = false;
        public object FillAdjacentFormulas { get; set; } = false;
        public object PreserveFormatting { get; set; } = true;
        public object RefreshOnFileOpen { get; set; } = false;
        // xlInsertDeleteCells (1): the imported cells push what is below the destination down.
        public object RefreshStyle { get; set; } = 1;
        public object SavePassword { get; set; } = false;
        public object SaveData { get; set; } = true;
        public object AdjustColumnWidth { get; set; } = true;
        public object RefreshPeriod { get; set; } = 0;
        public object TextFilePromptOnRefresh { get; set; } = false;
        public object TextFilePlatform { get; set; } = 2;
        public object TextFileStartRow { get; set; } = 1;
        // xlDelimited (1).
        public object TextFileParseType { get; set; } = 1;
        // xlTextQualifierDoubleQuote (1).
        public object TextFileTextQualifier { get; set; } = 1;
        public object TextFileConsecutiveDelimiter { get; set; } = false;
        public object TextFileTabDelimiter { get; set; } = true;
        public object TextFileSemicolonDelimiter { get; set; } = false;
        public object TextFileCommaDelimiter { get; set; } = false;
        public object TextFileSpaceDelimiter { get; set; } = false;
        // Per column from the first: 1 general (numbers read as numbers), 2 text.
        public object TextFileColumnDataTypes { get; set; }

        public bool Refresh(object BackgroundQuery = null)
        {
            if (!File.Exists(_file))
                throw new COMException("'" + _file + "' could not be found.");
            if (Convert.ToInt32(TextFileParseType) != 1)
                throw new COMException("Only delimited text files are imported here.");
            List<char> delimiters = new List<char>();
            if (Convert.ToBoolean(TextFileCommaDelimiter)) delimiters.Add(',');
            if (Convert.ToBoolean(TextFileTabDelimiter)) delimiters.Add('\t');
            if (Convert.ToBoolean(TextFileSemicolonDelimiter)) delimiters.Add(';');
            if (Convert.ToBoolean(TextFileSpaceDelimiter)) delimiters.Add(' ');
            int[] types = null;
            Array given = TextFileColumnDataTypes as Array;
            if (given != null)
            {
                types = new int[given.Length];
                int i = 0;
                foreach (object t in given)
                    types[i++] = Convert.ToInt32(t);
            }
            TextImport.Read(_file, delimiters.ToArray(), Convert.ToInt32(TextFileTextQualifier) == 1,
                            Convert.ToInt32(TextFileStartRow), types, _destination.Sheet, _destination.Row,
                            _destination.Column, Convert.ToInt32(RefreshStyle) == 1, Convert.ToBoolean(TextFileConsecutiveDelimiter));
            return true;
        }
    }

    internal static class TextImport
    {
        internal static void Read(string path, char delimiter, bool consecutive, int startRow, int[] types,
                                  Worksheet sheet, int row, int col, bool insert)
        {
            Read(path, new[] { delimiter }, true, startRow, types, sheet, row, col, insert, consecutive);
        }

        // Reads the file's records from startRow and writes their fields to the sheet from (row, col);
        // with insert the cells already there move down below the imported ones.
        internal static void Read(string path, char[] delimiters, bool doubleQuote, int startRow, int[] types,
                                  Worksheet sheet, int row, int col, bool insert, bool consecutive)
        {
            List<List<string>> records = Records(File.ReadAllText(path, Encoding.Default), delimiters, doubleQuote, consecutive);
            if (startRow > 1)
                records.RemoveRange(0, Math.Min(records.Count, startRow - 1));
            int width = 0;
            foreach (List<string> r in records)
                width = Math.Max(width, r.Count);
            if (insert && records.Count > 0 && width > 0)
                sheet.ShiftDown(row, records.Count, col, col + width - 1);
            for (int i = 0; i < records.Count; i++)
                for (int j = 0; j < records[i].Count; j++)
                {
                    bool text = types != null && j < types.Length && types[j] == 2;
                    object value = Worksheet.Entered(records[i][j], text ? "@" : "General");
                    if (value == null)
                        continue;
                    Cell cell = sheet.Get(row + i, col + j, true);
                    if (text)
                        cell.NumberFormat = "@";
                    cell.Value = value;
                }
        }

        private static List<List<string>> Records(string content, char[] delimiters, bool doubleQuote, bool consecutive)
        {
            List<List<string>> records = new List<List<string>>();
            List<string> fields = new List<string>();
            StringBuilder field = new StringBuilder();
            bool quoted = false, lastWasDelimiter = false;
            int i = 0;
            while (i < content.Length)
            {
                char ch = content[i];
                if (quoted)
                {
                    if (ch == '"')
                    {
                        if (i + 1 < content.Length && content[i + 1] == '"') { field.Append('"'); i += 2; continue; }
                        quoted = false;
                    }
                    else
                        field.Append(ch);
                    i++;
                    continue;
                }
                if (doubleQuote && ch == '"') { quoted = true; i++; lastWasDelimiter = false; continue; }
                if (Array.IndexOf(delimiters, ch) >= 0)
                {
                    if (!(consecutive && lastWasDelimiter))
                    {
                        fields.Add(field.ToString());
                        field.Clear();
                    }
                    lastWasDelimiter = true;
                    i++;
                    continue;
                }
                lastWasDelimiter = false;
                if (ch == '\r' || ch == '\n')
                {
                    if (ch == '\r' && i + 1 < content.Length && content[i + 1] == '\n') i++;
                    fields.Add(field.ToString());
                    field.Clear();
                    records.Add(fields);
                    fields = new List<string>();
                    i++;
                    continue;
                }
                field.Append(ch);
                i++;
            }
            if (field.Length > 0 || fields.Count > 0)
            {
                fields.Add(field.ToString());
                records.Add(fields);
            }
            return records;
        }
    }
}
