using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.DataModel
{
    /// <summary>Base of a row collection: new rows are made by New, joined by AddToCollection and written by Commit.</summary>
    public abstract class CollectionBase<T> : List<T>
    {
        protected AgentInfo agentInfo;

        protected CollectionBase(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        public abstract T New();

        public abstract void AddToCollection(T item);

        protected abstract void Update(DatabaseClient db);

        /// <summary>Writes the collection's pending rows through the given client.</summary>
        public void Commit(DatabaseClient db)
        {
            Update(db);
        }
    }
}
