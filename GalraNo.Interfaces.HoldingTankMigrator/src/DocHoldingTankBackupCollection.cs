/*
 * Collects new rows for doc_holding_tank_bk. The constructor loads only the table's columns, and
 * New returns a wrapper around a row that is not yet attached. AddToCollection puts that row into
 * both the table and this list, and Update writes the table through the caller's database client.
 */
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Logging;


namespace GalraNo.Interfaces.HoldingTankMigrator
{
  public class DocHoldingTankBackupCollection : CollectionBase<DocHoldingTankBackup>
  {
    protected SmartDataTable docHoldingTankBackupDT;
    protected InstanceMgr appInstance;

    public DocHoldingTankBackupCollection(InstanceMgr appInstance, AgentInfo agentInfo)
      : base(agentInfo)
    {
      Logger.Trace("DocHoldingTankBackupCollection contructed");
      this.appInstance = appInstance;
      using (DatabaseClient db = agentInfo.CreateDBClient())
      {
        // WHERE 1=2 never matches, so the table starts with the backup table's columns and no
        // rows.
        docHoldingTankBackupDT = new SmartDataTable("SELECT * FROM doc_holding_tank_bk WHERE 1=2", db, false);
      }
    }

    public override void AddToCollection(DocHoldingTankBackup docHoldingTankBackup)
    {
      // The row must join the table for Update to save it; a wrapper from New that never passes
      // through here is not written.
      this.docHoldingTankBackupDT.Add(docHoldingTankBackup.InnerRow);
      this.Add(docHoldingTankBackup);
    }

    public override DocHoldingTankBackup New()
    {
      Logger.Trace("DocHoldingTankBackupCollection.New() called");
      using (DatabaseClient db = agentInfo.CreateDBClient())
      {
        this.docHoldingTankBackupDT.DatabaseClient = db;
        DocHoldingTankBackup docHoldingTankBackup = new DocHoldingTankBackup(this, this.docHoldingTankBackupDT.NewRow(), this.agentInfo);
 	      return docHoldingTankBackup;
      }
    }

    protected override void Update(DatabaseClient db)
    {
      Logger.Trace("DocHoldingTankBackupCollection.Update() called");
      // The client has to be assigned first, because the ones given in the constructor or in New
      // were disposed when their using blocks ended.
      this.docHoldingTankBackupDT.DatabaseClient = db;
      this.docHoldingTankBackupDT.Update();
    }
  }
}
