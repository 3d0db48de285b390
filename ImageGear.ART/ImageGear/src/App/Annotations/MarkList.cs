/*
 * MarkEntry pairs a mark with its coordinate type, numeric Id and selection flag, and MarkList
 * keeps those entries in order in an ArrayList. ApplyOrder reorders the list to follow a
 * semicolon-separated sequence of Ids. The other members add, insert, remove, index and enumerate
 * entries directly.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;

using ImageGear.ART;

namespace App.Annotations
{
    internal class MarkEntry
    {
        private bool selected = false;
        public ImGearARTMark Mark;
        public ImGearARTCoordinatesType CoordinatesType;
        public int Id;
        public MarkEntry(ImGearARTMark mark, ImGearARTCoordinatesType coordinatesType, int id)
        {
            // Also writes id into the mark's own Id, so the entry and the mark carry the same
            // number; a null mark is stored without that step.
            this.Mark = mark; this.CoordinatesType = coordinatesType; this.Id = id; if (mark != null) mark.Id = id;
        }
        public bool Selected { get { return selected; } set { selected = value; } }
    }

  
    internal class MarkList : IEnumerable
  {
    internal ArrayList items = new ArrayList();
    
    
    #region Constructor
    public MarkList() { }
    #endregion
    
    
    #region Methods
    /// <summary>
    /// For each position p, up to the smaller of the part count and the entry count, searches
    /// entries from p onward for the Id parsed from part p and moves the first match to p. For
    /// example, Ids [5,7,9] with order "9;5" give [9,5,7] at p=0, and the list stays that way at
    /// p=1. A part that does not parse becomes -1 and matches only an entry whose Id is -1. An
    /// unmatched part leaves its position unchanged.
    /// </summary>
    internal void ApplyOrder(string order)
    {
      if( order.Length == 0 ) return;
      
      // Parse the order text.
      string[] parts= order.Split(new char[]{';'});
      int limit= System.Math.Min(parts.Length, this.items.Count); int position;

      for (position= 0; position < limit; position++)
      {
        // Get the entry for the checked order position.
        object found= null; int candidate;
        for (candidate= position; candidate < this.items.Count; candidate++)
        {
          // Get the current index
          int id= -1;
          try {id= int.Parse(parts[position]);}
          catch (System.Exception) {id= -1;}          
          // Test the current entry's Id against the one under scrutiny.
          if (((MarkEntry) this.items[candidate]).Id == id) {found= this.items[candidate]; break;}
        }
        
        // Did we find such an entry?
        if (found != null) {this.items.Remove(found); this.items.Insert(position, found);}
      }
    }
    internal int Add(MarkEntry entry) { return this.items.Add(entry); }
    internal void Insert(int index, MarkEntry entry) { this.items.Insert(index, entry); }
    public void RemoveAt(int index)
    {
      if (index >= 0 && index < this.items.Count) this.items.RemoveAt(index);
    }
    public void Clear() { if (this.items != null) this.items.Clear(); }
    public bool Remove(object entry) {int i; for (i = 0; i < this.items.Count; i++) if (this.items[i] == entry) {this.items.RemoveAt(i); return true;}return false;}
    internal MarkEntry GetAt(int index) {MarkEntry entry= (MarkEntry) this.items[index]; return entry;}

    #endregion
    
    #region Properties
    [IndexerName("I")]
    public MarkEntry this[int index] { get { return (MarkEntry) this.items[index]; } }

    public int Count { get { return this.items.Count; } }
    #endregion
    
    #region IEnumerable Members
    public IEnumerator GetEnumerator() {return this.items.GetEnumerator();}
    #endregion
  }



  };
