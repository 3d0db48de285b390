/*
 * Turns a RegisterOnDemandRequest into its business object. The mapper copies the person id and
 * always sets the purpose to RegisterDataOnDemand. It fills Parameters only when a practice id is
 * available.
 */
using System.Security;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Interfaces.Common;

namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    public class RegisterOnDemandRequestBoMapper : IMapper<RegisterOnDemandRequest, RegisterOnDemandRequestBo>
    {
        public RegisterOnDemandRequestBo Map(RegisterOnDemandRequest source)
        {
            var businessObject = new RegisterOnDemandRequestBo
            {
                PersonId = source.PersonId,
                Purpose = Purpose.RegisterDataOnDemand
            };
            // If there is no user context, or its practice id is empty, Parameters stays null. No
            // empty parameters element is produced in that case.
            if (source.UserContext != null
                && !source.UserContext.PracticeId.IsNullOrEmpty())
            {
                // The practice id goes into the XML with XML special characters escaped. For example "42"
                // gives "<parameters><practiceID>42</practiceID></parameters>".
                businessObject.Parameters = "<parameters><practiceID>{0}</practiceID></parameters>".FormatString(SecurityElement.Escape(source.UserContext.PracticeId));
            }
            return businessObject;
        }
    }
}
