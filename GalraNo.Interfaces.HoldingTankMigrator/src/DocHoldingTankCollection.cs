/*
 * Manages rows of doc_holding_tank. One constructor prepares an empty table for inserting new
 * rows, and the other loads the rows whose id equals a queue id and wraps each of them. New
 * returns an unattached row wrapper, and AddToCollection places its row in both the table and the
 * list. Update writes the table's changes through the database client the caller supplies.
 */
using System;

using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Logging;


namespace GalraNo.Interfaces.HoldingTankMigrator
{
  public class DocHoldingTankCollection : CollectionBase<DocHoldingTank>
  {
    protected SmartDataTable docHoldingTankDT;
    protected InstanceMgr appInstance;
    public DocHoldingTankCollection(InstanceMgr appInstance, AgentInfo agentInfo)
      : base(agentInfo)
    {
      Logger.Trace("DocHoldingTankCollection contructed");
      this.appInstance = appInstance;
      using (DatabaseClient db = agentInfo.CreateDBClient())
      {
        // WHERE 1=2 never holds, so only the column layout of doc_holding_tank is loaded and the
        // table starts empty.
        docHoldingTankDT = new SmartDataTable("SELECT * FROM doc_holding_tank WHERE 1=2", db, false);
      }
    }
    
    public DocHoldingTankCollection(InstanceMgr appInstance, System.Guid queueId, AgentInfo agentInfo)
      : base(agentInfo)
    {
      Logger.Trace("DocHoldingTankCollection constructed");
      using (DatabaseClient db = agentInfo.CreateDBClient())
      {
        // Selects by id, so if no row matches, the collection ends up empty.
        this.docHoldingTankDT = new SmartDataTable("SELECT * FROM doc_holding_tank WHERE id=@queueId", db,
                                    new SmartParam("@queueId", queueId));

        for (int i = 0; i < this.docHoldingTankDT.Count; i++)
        {
          // The loaded rows already belong to the table, so they are wrapped and added with Add
          // rather than AddToCollection, which would insert them into the table a second time.
          DocHoldingTank docHoldingTank = new DocHoldingTank(this, this.docHoldingTankDT[i], agentInfo);
          this.Add(docHoldingTank);
        }
      }
    }

    public override void AddToCollection(DocHoldingTank docHoldingTank)
    {
      // Adds the row to the table before the list, and only rows added here or loaded by the queue
      // constructor are saved by Update.
      this.docHoldingTankDT.Add(docHoldingTank.InnerRow);
      this.Add(docHoldingTank);
    }

    public override DocHoldingTank New()
    {
      Logger.Trace("DocHoldingTankCollection.New() called");
      using (DatabaseClient db = agentInfo.CreateDBClient())
      {
        // The client is disposed when this method returns, which is why Update assigns a fresh one
        // before writing.
        this.docHoldingTankDT.DatabaseClient = db;
        DocHoldingTank docHoldingTank = new DocHoldingTank(this, this.docHoldingTankDT.NewRow(), this.agentInfo);
        return docHoldingTank;
      }
    }

    protected override void Update(DatabaseClient db)
    {
      Logger.Trace("DocHoldingTankCollection.Update() called");
      // Uses the caller's open client, because every client set earlier was disposed at the end of
      // its using block.
      this.docHoldingTankDT.DatabaseClient = db;
      this.docHoldingTankDT.Update();
    }
  }
}
