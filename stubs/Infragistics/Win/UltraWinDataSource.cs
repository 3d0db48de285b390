// Stand-in for Infragistics' data source component (Infragistics.Win.UltraWinDataSource): the bands and columns
// that a grid bound to it is laid out by, declared at design time.
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinDataSource
{
    public class UltraDataColumn
    {
        public UltraDataColumn(string key) { Key = key; }
        public string Key { get; }
        public Type DataType { get; set; } = typeof(string);
    }

    public class UltraDataColumnsCollection : List<UltraDataColumn>
    {
        public void AddRange(object[] columns) { foreach (UltraDataColumn c in columns) Add(c); }
    }

    public class UltraDataBandsCollection : List<UltraDataBand>
    {
        public void AddRange(object[] bands) { foreach (UltraDataBand b in bands) Add(b); }
    }

    public class UltraDataBand
    {
        public UltraDataBand(string key) { Key = key; }
        public string Key { get; }
        public UltraDataColumnsCollection Columns { get; } = new UltraDataColumnsCollection();
        public UltraDataBandsCollection ChildBands { get; } = new UltraDataBandsCollection();
    }

    /// <summary>A data source whose rows are added through the grid bound to it.</summary>
    public class UltraDataSource : Component, ISupportInitialize
    {
        public UltraDataSource() { }
        public UltraDataSource(IContainer container) { container?.Add(this); }
        public UltraDataBand Band { get; } = new UltraDataBand("Band 0");
        public void BeginInit() { }
        public void EndInit() { }
    }
}
