/*
 * Builds an iREM document from a provider notification request. The header receives the HIE
 * purpose, the enterprise, one active practice, the user, the external system id given to the
 * constructor and the patient's person id. The workflow section then describes a Normal-priority
 * task for the first provider in the list. A request with no providers is rejected with an
 * exception.
 */
namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    using System;
    using System.Linq;
    using GalraNo.Core;
    using GalraNo.Core.Xml;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.ExternalServiceTypes.Nexchange.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
    using GalraNo.Interfaces.Common;

    /// <summary>
    /// Maps a <see cref="NotifyProviderRequest"/> into <see cref="EZiREM"/>.
    /// </summary>
    public class MapNotifyProviderRequestToIrem : IMapper<NotifyProviderRequest, EZiREM>
    {
        private readonly int externalSystemId;

        public MapNotifyProviderRequestToIrem(int externalSystemId)
        {
            this.externalSystemId = externalSystemId;
        }

        public EZiREM Map(NotifyProviderRequest source)
        {
            var irem = new EZiREM();
            irem.SetNodeValue("/iREM/header/purpose", Purpose.HIE.ToString());
            irem.SetNodeValue("/iREM/header/enterprise/id", source.UserContext.EnterpriseId);

            // The node is located or created through a path that filters on active='Y', and the
            // attribute is then set explicitly on the returned node.
            var practiceNode = irem.QueryCreateNode(null, @"/iREM/header/practices/practice[@active ='Y']");
            practiceNode.SetNodeValue(@"id", source.UserContext.PracticeId);
            practiceNode.SetAttribute(@"active", "Y");

            irem.SetNodeValue("/iREM/header/user/id", source.UserContext.UserId);
            irem.SetNodeValue("/iREM/header/externalSystem/id", externalSystemId.ToString());
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", source.WorkflowNotification.PersonId.ToString());

            var workflowNode = irem.QueryCreateNode(null, @"/iREM/workflow");

            // This check runs after the header has been filled in, so an empty provider list
            // discards the partly built document by throwing. A null list throws
            // ArgumentNullException from Any.
            if (!source.WorkflowNotification.ProviderList.Any())
            {
                throw new Exception("At least one provider must be passed.");
            }

            // Only the first provider receives the task; any further entries in the list are
            // ignored.
            workflowNode.SetNodeValue(@"providers/provider/id", source.WorkflowNotification.ProviderList[0].ProviderId);
            workflowNode.SetNodeValue(@"taskPriority", "Normal");
            workflowNode.SetNodeValue(@"taskSubject", source.WorkflowNotification.Subject);
            workflowNode.SetNodeValue(@"taskDescription", source.WorkflowNotification.Description);
            workflowNode.SetNodeValue(@"taskDueDate", source.WorkflowNotification.DueDate.ToString());

            return irem;
        }
    }
}
