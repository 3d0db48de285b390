using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.BusinessLogicLayer
{
    public enum ConsentType
    {
    }

    public class CrossReferenceManager
    {
    }

    public class HieOnDemandDocumentRegistrationBo
    {
    }

    public interface IBusinessLogicLayer
    {
    }

    public interface IQueueEntryNotifier
    {
    }

    public class QueueEntryEventArgs
    {
    }

}
