/*
 * Gives tests access to the base export queue manager's non-public polling thread by reading the
 * instance field named pollingThread through reflection. The constructor passes the agent name and
 * agent info straight to the base.
 */
using System;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.Service;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Transport;

namespace GalraNo.Interfaces.UnitTest
{
    public class DerivedExportQueueManager : ExportQueueManager
    {
        public DerivedExportQueueManager(string agent, AgentInfo agentInfo)
            : base(agent, agentInfo)
        {
        }

        public System.Threading.Thread Thread
        {
            get
            {
                // Find the private field which the base class may or may not wish to keep over time.  
                var fieldInfo = GetType().BaseType.GetField("pollingThread",
                    System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance
                    | System.Reflection.BindingFlags.Public);
                // A null FieldInfo means no such field was found, and the getter throws instead of
                // returning null.
                if (null != fieldInfo)
                {
                    return fieldInfo.GetValue(this) as System.Threading.Thread;
                }
                throw new Exception("Failed to access private member pollingThread");
            }
        }

    }
}
