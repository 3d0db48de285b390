using System;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.LabResultsEntry.Contracts;

namespace GalraNo.Interfaces.LabResultsEntry.Host
{
    /// <summary>
    /// Opens the lab order search (FindOrder) the way the queue manager does: the process instance on the database
    /// given on the command line, Globals connected for the logged-on user, then the screen. Prints the order picked.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length != 6)
            {
                Console.Error.WriteLine("usage: LabResultsEntryHost <dsn> <db user> <db password> <user id> <enterprise id> <practice id>");
                return 1;
            }
            InstanceMgr instance = new InstanceMgr("LabResultsEntry");
            InstanceMgr.InitializeProcessInstance(instance);
            new DatabaseClient(instance, args[0], args[1], args[2]).Dispose();
            Globals.Instance.SetConnection(new LoggedOnUser(args[3], args[4], args[5]));

            Application.EnableVisualStyles();
            using (FindOrder findOrder = new FindOrder())
            {
                if (findOrder.ShowDialog() == DialogResult.OK)
                    Console.WriteLine("{0} {1}", findOrder.SelectedOrder["UFO_NUM"], findOrder.SelectedOrder["TEST_DESC"]);
            }
            return 0;
        }

        private sealed class LoggedOnUser : ILoggedOnUser
        {
            public LoggedOnUser(string userId, string enterpriseId, string practiceId)
            {
                UserID = userId;
                EnterpriseID = enterpriseId;
                PracticeID = practiceId;
            }

            public string UserID { get; private set; }
            public string EnterpriseID { get; private set; }
            public string PracticeID { get; private set; }
        }
    }
}
