using GalraNo.Core.Logging;

namespace GalraNo.Core
{
    /// <summary>
    /// A named instance of the running program. One of them is the process instance, set once at start-up;
    /// data access and logging are handed that instance.
    /// </summary>
    public class InstanceMgr
    {
        private static InstanceMgr s_ProcessInstance;

        public InstanceMgr(string name) : this(name, null)
        {
        }

        public InstanceMgr(string name, LogWriter logWriter)
        {
            Name = name;
            LogWriter = logWriter;
        }

        public string Name { get; private set; }

        public LogWriter LogWriter { get; private set; }

        /// <summary>The instance of this process; null until InitializeProcessInstance is called.</summary>
        public static InstanceMgr ProcessInstance
        {
            get { return s_ProcessInstance; }
        }

        public static void InitializeProcessInstance(InstanceMgr instance)
        {
            s_ProcessInstance = instance;
        }

        public override string ToString()
        {
            return Name;
        }
    }
}
