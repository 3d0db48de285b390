/*
 * Keeps a case-insensitive table of named objects. Every string key is passed through ToUpper then
 * Trim before it reaches the inner Hashtable, so " abc " and "ABC" address one entry. Entries come
 * from Add or the indexer, from a configuration section whose handler returns a Hashtable, or from
 * a SQL query whose rows are each passed to a constructor that takes a DataRow. The loading
 * methods do not throw: they pass the exception to ExceptionHandler and return -1. Enumerating the
 * object yields the stored values, and Clone copies only the values that can clone themselves.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Data;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.Core.Generics
{
    /// <summary>
    /// Hashtable wrapper whose keys are stored trimmed and upper-cased. Keys match
    /// case-insensitively when they are added through Add, the indexer or a config load.
    /// </summary>
    public class DynamicPropertyItem : IEnumerable, ICloneable
    {
        /// <summary>
        /// Every key stored through this class's methods is upper-cased and trimmed; the copy
        /// constructor copies keys exactly as they are.
        /// </summary>
        private Hashtable m_Items;

        // ------------------------------------------------------------------
        public DynamicPropertyItem()
        {
            m_Items = new Hashtable();
        }
        // ------------------------------------------------------------------
        ~DynamicPropertyItem()
        {
            m_Items.Clear();
            m_Items = null;
        }
        // ------------------------------------------------------------------
        public DynamicPropertyItem(DynamicPropertyItem source)
        {
            m_Items = new Hashtable();
            // Values that do not implement ICloneable are skipped, so the copy can hold fewer
            // entries than the source. Keys need no normalising because they were normalised when
            // first stored.
            foreach (object k in source.m_Items.Keys)
            {
              if (source.m_Items[k] is ICloneable)
                  m_Items.Add(k, ((ICloneable)source.m_Items[k]).Clone());
            }            
        }
        // ------------------------------------------------------------------
        public long LoadFromAppConfigFile(string config_file_section)
        {
            long nRetVal = 0;
            // Returns 0 on success and -1 on any failure, including a section whose handler does
            // not return a Hashtable, which makes the cast throw.
            try
            {
                // If GetSection fails or returns null, m_Items stays empty after this point.
                m_Items.Clear();
                m_Items = new Hashtable();
                // Keys that normalise alike, such as "Port" and "PORT ", collapse to one entry.
                // Which value survives follows the Hashtable's unordered enumeration.
                Hashtable h = (Hashtable)System.Configuration.ConfigurationManager.GetSection(config_file_section);
                // Keys from the config section are trimmed and upper-cased as they are copied,
                // matching how lookups through the indexer normalise the key.
                foreach (DictionaryEntry de in h)
                    m_Items[de.Key.ToString().ToUpper().Trim()] = de.Value;
            }
            catch (Exception e)
            {
                nRetVal = -1;
                ExceptionHandler.HandleException(e);
            }
            return nRetVal;
        }
        // ------------------------------------------------------------------
        public virtual long PopulateFromDatabase(ClientDatabaseConnection CDB, string sql, string id_fld, Type dt)
        {
            // Existing entries are not cleared, so rows are added to whatever the item already
            // holds. A key that is already present makes Add throw and the method return -1, and
            // rows added before that row stay.
            long lRetVal = 0;
            System.Data.IDataReader rdr = null;
            try
            {
                rdr = CDB.Query(sql, CommandBehavior.Default);
                // The row type needs a constructor that takes a DataRow, so the reader is first
                // loaded into a table and each of its rows is passed in.
                ConstructorInfo constructor = dt.GetConstructor(new Type[] { typeof(DataRow) });
                // GetConstructor returns null when dt has no public constructor taking a DataRow.
                // The first Invoke then throws, and the method returns -1 with no rows added.
                if (rdr != null)
                {
                    DataTable tbl = new DataTable();
                    tbl.Load(rdr);
                    foreach (DataRow row in tbl.Rows)
                    {
                        // Keys come from the text of the id_fld column, so a DBNull id becomes an
                        // empty key. Two ids that differ only in case or surrounding spaces
                        // collide in Add.
                        Add(row[id_fld].ToString(), constructor.Invoke(new object[] { row }));
                    }

                    // Release the Reader
                    // ------------------
                    rdr.Dispose();
                }
            }
            catch (Exception e)
            {
                lRetVal = -1;
                ExceptionHandler.HandleException(e);
            }
            finally
            {
                if (rdr != null)
                    rdr.Dispose();
            }
            return lRetVal;
        }
        // ------------------------------------------------------------------
        public virtual long PopulateFromDataReader(ClientDatabaseConnection CDB, string sql, string id_fld, Type dt)
        {
            // Follows the same steps as PopulateFromDatabase, except that each key is taken from
            // the row's first column, so the query must select the identifier first.
            IDataReader objReader = null;
            long lRetVal = 0;
            try
            {
                objReader = CDB.Query(sql, CommandBehavior.Default);
                ConstructorInfo constructor = dt.GetConstructor(new Type[] { typeof(DataRow) });
                DataTable tbl = new DataTable();
                tbl.Load(objReader);
                foreach (DataRow row in tbl.Rows)
                {
                    Add(row[0].ToString(), constructor.Invoke(new object[] { row }));
                }
            }
            catch (Exception e)
            {
                lRetVal = -1;
                ExceptionHandler.HandleException(e);
            }
            finally
            {
                if (objReader != null)
                {
                    objReader.Close();
                    // Release the Reader
                    // ------------------
                    objReader.Dispose();
                }
                objReader = null;
            }
            return lRetVal;
        }
        // ------------------------------------------------------------------
        public void Add(string key, object obj)
        {
            // Hashtable.Add throws ArgumentException when the normalised key already exists, and a
            // null key throws before that. Use the indexer to replace a value instead.
            m_Items.Add(key.ToUpper().Trim(), obj);
        }
        // ------------------------------------------------------------------
        public void Remove(string key)
        {
            // The check and the removal normalise the key the same way, so Remove("abc ") deletes
            // an entry that was added as "ABC".
            if (m_Items.Contains(key.ToUpper().Trim()))
            {
                m_Items.Remove(key.ToUpper().Trim());
            }
        }
        // ------------------------------------------------------------------
        public void Clear()
        {
            m_Items.Clear();
        }
        // ------------------------------------------------------------------
        public bool ContainsKey(string key)
        {
            // A null key throws here, unlike the indexer getter, which returns null.
            return m_Items.ContainsKey(key.ToUpper().Trim());
        }
        // ------------------------------------------------------------------
        public ArrayList SortedKeys
        {
            get
            {
                // Returns a new sorted copy of the normalised keys, so changes to the list never
                // reach the table. Sorting uses ArrayList's default comparer.
                ArrayList keys = new ArrayList(m_Items.Keys);
                keys.Sort();
                return keys;
            }
        }
        // ------------------------------------------------------------------
        public ICollection Values
        {
            get
            {
                // This is the table's live values collection, so it reflects later adds and
                // removes.
                return m_Items.Values;
            }
        }
        // ------------------------------------------------------------------
        IEnumerator IEnumerable.GetEnumerator()
        {
            // Enumeration yields the stored values, not keys or key/value pairs, so a foreach over
            // the item visits only the objects.
            return m_Items.Values.GetEnumerator();
        }
        // ------------------------------------------------------------------
        public object this[string index]
        {
            get
            {
                // A null index reads as null instead of throwing, and a missing key also reads as
                // null.
                if (index == null)
                    return null;
                return m_Items[index.ToUpper().Trim()];
            }
            set
            {
                // Adds the entry or replaces the existing value without a duplicate check. A null
                // index throws here.
                m_Items[index.ToUpper().Trim()] = value;
            }
        }
        // ------------------------------------------------------------------
        /// <summary>
        /// Super basic wrapper that simple returns Items.Count
        /// This just makes it more consisten with most other 
        /// objects that I have created
        /// </summary>
        public int Count
        {
            get
            {
                // The null check covers the table having been released by the finalizer.
                if (m_Items != null)
                    return m_Items.Count;
                else
                    return 0;
            }
        }
        // ------------------------------------------------------------------
        public virtual object Clone()
        {
            // Always builds a DynamicPropertyItem, so cloning a derived collection returns the
            // base type unless the subclass overrides Clone.
            return new DynamicPropertyItem(this);
        }
    }
}
