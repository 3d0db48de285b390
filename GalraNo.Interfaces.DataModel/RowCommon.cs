using GalraNo.Data;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.DataModel
{
    /// <summary>Base of a row wrapper: the row of its table, read and set column by column.</summary>
    public abstract class RowCommon
    {
        protected SmartRow innerDR;
        protected AgentInfo agentInfo;

        protected RowCommon(AgentInfo agentInfo, SmartRow row)
        {
            this.agentInfo = agentInfo;
            this.innerDR = row;
        }

        /// <summary>The wrapped row (added to its table by the collection).</summary>
        public SmartRow InnerRow
        {
            get { return innerDR; }
        }

        public int CreatedBy
        {
            get { return innerDR["created_by"].GetInt32Safe(); }
            set { SetProperty(innerDR, "created_by", value); }
        }

        public int ModifiedBy
        {
            get { return innerDR["modified_by"].GetInt32Safe(); }
            set { SetProperty(innerDR, "modified_by", value); }
        }

        protected void SetProperty(SmartRow row, string column, object value)
        {
            row[column] = new SmartValue(value);
        }
    }
}
