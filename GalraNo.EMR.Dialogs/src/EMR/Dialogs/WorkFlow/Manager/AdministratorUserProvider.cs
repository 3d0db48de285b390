/*
 * Models per-person delegate settings. Each provider or user has one Delegate holding a validity
 * flag, PAQ and work flow display options, and sign-off and task permissions. A DelegateCollection
 * keeps delegates keyed by Delegate.Key. Both types compare by value, field by field and entry by
 * entry, and both clone deeply, so a copy can be edited and then compared with the original to see
 * whether anything changed.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using GalraNo.Data;
namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
    /// <summary>
    /// Inside this namespace the name Delegate refers to this class, not System.Delegate. Id, name
    /// and kind are fixed at construction, while every other setting can be changed.
    /// </summary>
    internal class Delegate : System.ICloneable
    {
        int id;
        string name;
        bool isProvider;
        bool isValid;
        bool displayPAQ;
        bool displayWorkFlow;
        bool useAlwaysPAQ;
        bool useAlwaysWorkFlow;
        bool canSignoffDocuments;
        bool canSignoffImages;
        bool canSignoffNotes;
        bool canSignoffICS;
        bool canSignoffLabs;
        bool canSignoffReports;
        bool canSignoffHIE;
        bool canCompleteTasks;
        
        /// <summary>
        /// A new delegate starts valid, with every sign-off and task permission granted and the PAQ
        /// and work flow display and always-use options off.
        /// </summary>
        public Delegate(int id, string name, bool isProvider)
        {
            this.id = id;
            this.name = name;
            this.isProvider = isProvider;

            this.isValid = true;
            this.displayPAQ = false;
            this.displayWorkFlow = false;
            this.useAlwaysPAQ = false;
            this.useAlwaysWorkFlow = false;
            this.canSignoffDocuments = true;
            this.canSignoffImages = true;
            this.canSignoffNotes = true;
            this.canSignoffICS = true;
            this.canSignoffLabs = true;
            this.canSignoffReports = true;
            this.canSignoffHIE = true;
            this.canCompleteTasks = true;
        }

        public string Key
        {
            get { return Delegate.MakeKey(this.id, this.isProvider);  }
        }
        public int Id
        {
            get { return this.id; }
        }
        public string Name
        {
            get { return this.name; }
        }
        public bool IsProvider
        {
            get { return this.isProvider; }
        }
        public bool IsValid
        {
            get { return this.isValid; }
            set { this.isValid = value; }
        }
        public bool DisplayPAQ
        {
            get { return this.displayPAQ; }
            set { this.displayPAQ = value; }
        }
        public bool DisplayWorkFlow
        {
            get { return this.displayWorkFlow; }
            set { this.displayWorkFlow = value; }
        }
        public bool UseAlwaysPAQ
        {
            get { return this.useAlwaysPAQ; }
            set { this.useAlwaysPAQ = value; }
        }
        public bool UseAlwaysWorkFlow
        {
            get { return this.useAlwaysWorkFlow; }
            set { this.useAlwaysWorkFlow = value; }
        }
        public bool CanSignoffDocuments
        {
            get { return this.canSignoffDocuments; }
            set { this.canSignoffDocuments = value; }
        }
        public bool CanSignoffImages
        {
            get { return this.canSignoffImages; }
            set { this.canSignoffImages = value; }
        }
        public bool CanSignoffNotes
        {
            get { return this.canSignoffNotes; }
            set { this.canSignoffNotes = value; }
        }
        public bool CanSignoffICS
        {
            get { return this.canSignoffICS; }
            set { this.canSignoffICS = value; }
        }
        public bool CanSignoffLabs
        {
            get { return this.canSignoffLabs; }
            set { this.canSignoffLabs = value; }
        }
        public bool CanSignoffReports
        {
            get { return this.canSignoffReports; }
            set { this.canSignoffReports = value; }
        }
        public bool CanSignoffHIE
        {
            get { return this.canSignoffHIE; }
            set { this.canSignoffHIE = value; }
        }
        public bool CanCompleteTasks
        {
            get { return this.canCompleteTasks; }
            set { this.canCompleteTasks = value; }
        }
        /// <summary>
        /// A subclass instance never equals a Delegate, because the runtime types must match
        /// exactly.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (this.GetType() != obj.GetType()) return false;
            return this.Equals((Delegate)obj);
        }

        /// <summary>
        /// Value equality over all sixteen fields, name and mutable flags included, so two
        /// delegates for the same person stop being equal once any setting differs.
        /// </summary>
        public bool Equals(Delegate dg)
        {
            if (dg == null) return false;
            return (this.id == dg.id &&
                this.name == dg.name &&
                this.isProvider == dg.isProvider &&
                this.isValid == dg.isValid &&
                this.displayPAQ == dg.displayPAQ &&
                this.displayWorkFlow == dg.displayWorkFlow &&
                this.useAlwaysPAQ == dg.useAlwaysPAQ &&
                this.useAlwaysWorkFlow == dg.useAlwaysWorkFlow &&
                this.canSignoffDocuments == dg.canSignoffDocuments &&
                this.canSignoffImages == dg.canSignoffImages &&
                this.canSignoffNotes == dg.canSignoffNotes &&
                this.canSignoffICS == dg.canSignoffICS &&
                this.canSignoffLabs == dg.canSignoffLabs &&
                this.canSignoffReports == dg.canSignoffReports &&
                this.canSignoffHIE == dg.canSignoffHIE &&
                this.canCompleteTasks == dg.canCompleteTasks);
        }
        /// <summary>
        /// Every instance returns 0, which stays consistent with Equals however the mutable fields
        /// change.
        /// </summary>
        public override int GetHashCode()
        {
            return 0;
        }
        /// <summary>
        /// Joins the id with 1 for a provider or 0 for a user: id 42 gives "42 1" as a provider and
        /// "42 0" as a user, so the two never share a key.
        /// </summary>
        public static string MakeKey(int id, bool isProvider)
        {
            return id.ToString() + " " + (isProvider ? "1" : "0");
        }
        /// <summary>
        /// Copies every field; the initializer can set private fields because it runs inside the
        /// class.
        /// </summary>
        public object Clone()
        {
            return new Delegate(this.id, this.name, this.isProvider) 
            {
               isValid = this.isValid, 
               displayPAQ = this.displayPAQ, 
               displayWorkFlow = this.displayWorkFlow, 
               useAlwaysPAQ = this.useAlwaysPAQ, 
               useAlwaysWorkFlow = this.useAlwaysWorkFlow, 
               canSignoffDocuments = this.canSignoffDocuments, 
               canSignoffImages = this.canSignoffImages, 
               canSignoffNotes = this.canSignoffNotes,
               canSignoffICS = this.canSignoffICS, 
               canSignoffLabs = this.canSignoffLabs, 
               canSignoffReports = this.canSignoffReports, 
               canSignoffHIE = this.canSignoffHIE, 
               canCompleteTasks = this.canCompleteTasks,           
            };
        }

        
    }
    /// <summary>
    /// Keys are Delegate.Key strings, so entries are ordered by string comparison rather than by
    /// numeric id: "10 1" sorts before "9 1". Adding a key that is already present throws.
    /// </summary>
    internal class DelegateCollection : System.Collections.Generic.SortedList<string, Delegate>
    {
        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (this.GetType() != obj.GetType()) return false;
            return this.Equals((DelegateCollection)obj);            
        }

        /// <summary>
        /// Requires equal counts and, for every key here, an equal Delegate under that key there;
        /// with equal counts and unique keys, this also rules out extra keys on the other side.
        /// </summary>
        public bool Equals(DelegateCollection delegates)
        {
            if (delegates == null) return false;
            if (this.Count != delegates.Count) return false;
            foreach (System.Collections.Generic.KeyValuePair<string, Delegate> pair in this)
            {
                Delegate d = null;
                if (!delegates.TryGetValue(pair.Key, out d)) return false;
                if (!pair.Value.Equals(d)) return false;
            }
            return true;
        }
        public override int GetHashCode()
        {
            return 0;
        }
        /// <summary>
        /// Deep copy: each Delegate is cloned, so edits to the copy leave this collection
        /// unchanged, and the source keys are unique, so the Add calls cannot collide.
        /// </summary>
        public object Clone()
        {
            DelegateCollection collection = new DelegateCollection();
            foreach (System.Collections.Generic.KeyValuePair<string, Delegate> pair in this)
            {
                Delegate d = (Delegate)pair.Value.Clone();
                collection.Add(pair.Key, d);
            }
            return collection;
        }
    }    
}
