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
    /// Hashtable wrapper whose keys are stored trimmed and upper-cased. Keys only match
    /// case-insensitively when they are added through Add or the indexer.
    /// </summary>
    public class DynamicPropertyItem : IEnumerable, ICloneable
    {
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
            // Values that are not ICloneable are dropped from the copy and not shared, so a clone
            // can have fewer entries than its source.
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
            try
            {
                // If GetSection fails or returns null, m_Items stays null after this point. Every
                // later call except Count will then throw.
                m_Items.Clear();
                m_Items = null;
                Hashtable h = (Hashtable)System.Configuration.ConfigurationManager.GetSection(config_file_section);
                // Keys from the config section are copied as they are, without upper-casing.
                // Lookups through the indexer upper-case the key, so mixed-case section keys will
                // not be found.
                m_Items = (Hashtable)h.Clone();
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
            long lRetVal = 0;
            try
            {
                System.Data.IDataReader rdr = CDB.Query(sql, CommandBehavior.Default);
                // The row type needs a constructor that takes a DataRow, yet it is invoked with a
                // data reader. That only works if the reader is also a DataRow.
                ConstructorInfo constructor = dt.GetConstructor(new Type[] { typeof(DataRow) });
                if (rdr != null)
                {
                    while (rdr.Read())
                    {
                        // Add throws on a duplicate id, which ends the whole load with -1. Rows
                        // added before the duplicate stay in place.
                        Add(rdr[id_fld].ToString(), constructor.Invoke(new object[] { rdr }));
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
            return lRetVal;
        }
        // ------------------------------------------------------------------
        public virtual long PopulateFromDataReader(ClientDatabaseConnection CDB, string sql, string id_fld, Type dt)
        {
            IDataReader objReader = null;
            long lRetVal = 0;
            try
            {
                objReader = CDB.Query(sql, CommandBehavior.Default);
                ConstructorInfo constructor = dt.GetConstructor(new Type[] { typeof(DataRow) });
                // Unlike PopulateFromDatabase, this has no null check on the reader. A null reader
                // reaches the catch as an exception and returns -1.
                while (objReader.Read())
                {
                    // The key always comes from the first column, whatever the id field is.
                    Add(objReader[0].ToString(), constructor.Invoke(new object[] { objReader }));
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
            // Throws ArgumentException when the normalised key already exists. The indexer setter
            // overwrites instead.
            m_Items.Add(key.ToUpper().Trim(), obj);
        }
        // ------------------------------------------------------------------
        public void Remove(string key)
        {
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
            return m_Items.ContainsKey(key.ToUpper().Trim());
        }
        // ------------------------------------------------------------------
        public ArrayList SortedKeys
        {
            get
            {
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
                return m_Items.Values;
            }
        }
        // ------------------------------------------------------------------
        IEnumerator IEnumerable.GetEnumerator()
        {
            return m_Items.Values.GetEnumerator();
        }
        // ------------------------------------------------------------------
        public object this[string index]
        {
            get
            {
                // A null key returns null here, but the setter and the other key methods throw on
                // null.
                if (index == null)
                    return null;
                return m_Items[index.ToUpper().Trim()];
            }
            set
            {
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
                if (m_Items != null)
                    return m_Items.Count;
                else
                    return 0;
            }
        }
        // ------------------------------------------------------------------
        public virtual object Clone()
        {
            return new DynamicPropertyItem(this);
        }
    }
}
