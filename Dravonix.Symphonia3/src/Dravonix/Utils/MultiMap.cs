/*
 * Maps each key to a list of values and counts every value inserted. Insert appends to the key's
 * ArrayList, creating it on first use; the indexer returns that list itself, or null for an
 * unknown key. Enumeration flattens the table into one DictionaryEntry per value, pairing it with
 * its key.
 */
using System;
using System.Collections;

namespace Dravonix.Utils {
	internal sealed class MultiMap : System.Collections.IEnumerable {
		
		/// <summary>
		/// Walks table entries and, within each, that entry's list; Current is valid only after
		/// MoveNext has returned true.
		/// </summary>
		private class MultiMapEnumerator : System.Collections.IEnumerator {
			private System.Collections.IEnumerator eTable;
			private System.Collections.IEnumerator eList;
					
			internal MultiMapEnumerator(System.Collections.IEnumerator e) {
				this.eTable = e;
			}
			
			public object Current {
				get {
					if (this.eList == null) throw new System.InvalidOperationException(
						"Position is before the first element - call MoveNext()");
					return new System.Collections.DictionaryEntry(
						((System.Collections.DictionaryEntry)this.eTable.Current).Key,
						this.eList.Current);
				} 
			}			
			
			public bool MoveNext() {
				// Move to next element in list, if there is one
				if (this.eList != null && this.eList.MoveNext()) return true;
								
				// List doesn't exist or is exhausted. Move to next list (may need to try 
				// a few times, as lists aren't generally empty).
				while (this.eTable.MoveNext()) {
					ArrayList a = ((ArrayList)((DictionaryEntry)this.eTable.Current).Value);
					this.eList = a.GetEnumerator();  // new list enumerator
					
					if (this.eList.MoveNext())
						return true;
						
				}
				return false;		
				
			}
			
			public void Reset() {
				this.eTable.Reset();
				this.eList = null;
			}
		}
				
		Hashtable nodes;
		/// <summary>
		/// Counts values, not keys: inserting key A twice gives 2.
		/// </summary>
		int numNodes;
		
		public MultiMap (){
			this.nodes = new Hashtable();
			this.numNodes = 0;
		}		
		
		public int Count { 
			get { return this.numNodes; }
		}

		public void Insert (object key, object val){
			ArrayList l = (ArrayList)this.nodes[key];
			if (l == null){
				l = new ArrayList();
				this.nodes[key] = l;
			}
			l.Add(val);
			this.numNodes++;
		}	
		
		/// <summary>
		/// Items added to the returned list do not change Count.
		/// </summary>
		public ArrayList this[object key] {
			get {
				return ((ArrayList)this.nodes[key]);
			}
		}
		
		public IEnumerator GetEnumerator() {
			return new MultiMapEnumerator(this.nodes.GetEnumerator());
		}
	}
}
