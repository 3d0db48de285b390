/*
 * Validates each incoming WCF call before dispatch. It requires a request argument carrying a user
 * context and checks that the context's app identifier decrypts to a time within 12 hours of now.
 * It rejects any argument whose required data members are null, then fills in a missing enterprise
 * ID from the practice table. Any failed check ends the call with a FaultException. A logger is
 * picked once per call from the external system ID and passed through the private checks, so all
 * their messages go to the same writer; BeforeCall does all the work and AfterCall is empty.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using GalraNo.Core.Cryptography;
using GalraNo.Core.Logging;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using StructureMap;

namespace GalraNo.Hie.Gateway.Behaviors
{
    public class HieGatewayParameterInspector : IParameterInspector
    {
        /// <summary>
        /// Service type name supplied by the attribute; used only so that fault and log messages
        /// say which service rejected the request.
        /// </summary>
        private readonly string serviceName;

        public HieGatewayParameterInspector(string serviceName)
        {
            this.serviceName = serviceName;
        }

        public void AfterCall(string operationName, object[] outputs, object returnValue, object correlationState)
        {

        }

        /// <summary>
        /// The returned time becomes the correlation state WCF hands to AfterCall, which ignores
        /// it. Checks run in a fixed order: user context, app identifier, required members, then
        /// enterprise lookup. The database is reached only for requests that passed every earlier
        /// check.
        /// </summary>
        public object BeforeCall(string operationName, object[] inputs)
        {
            if (inputs.IsNullOrEmpty())
                throw new FaultException("Parameters are missing");

            // SingleOrDefault yields null when no argument implements IUserContextEnforceable and
            // throws if two or more do, so an operation may carry at most one such argument.
            var commonRequest = inputs.Cast<object>()
                .Where(input => input is IUserContextEnforceable)
                .Select(input => input as IUserContextEnforceable)
                .SingleOrDefault();

            if (commonRequest == null || commonRequest.UserContext == null)
                throw new FaultException("User context is not present in the request");

            var rhioId = ExternalSystemIdentifierResolver.Instance.GetRhioIdFromExternalSystemId(commonRequest.UserContext.ExternalSystemId);
            // When no writer is registered under the RHIO ID (or under HieGateway when the ID
            // resolves to null), logging goes to NullLogWriterWrapper instead.
            var logger = LogProvider.Instance.FindLogWriter(rhioId ?? "HieGateway") != null
                ? new LogWriterWrapper(rhioId)
                : (ICoreLogger)new NullLogWriterWrapper();

            CheckAppIdentifier(commonRequest.UserContext.AppIdentifier, logger);

            // Every argument is checked, not just the one carrying the user context; the first
            // missing member throws and the remaining arguments are not examined.
            inputs.ToList().ForEach(i => ValidateRequiredParameter(i, logger));

            // Only a request with a practice ID but no enterprise ID is completed here; one with
            // neither passes through unchanged.
            if (commonRequest.UserContext.EnterpriseId.IsNullOrEmpty() && !commonRequest.UserContext.PracticeId.IsNullOrEmpty())
            {
                logger.Info(string.Format("Enterprise ID was not passed for Practice ID '{0}'. Will detect enterprise ID automatically.", commonRequest.UserContext.PracticeId));
                PopulateEnterpriseId(commonRequest.UserContext);
            }

            return DateTime.Now;
        }

        /// <summary>
        /// Writes into the caller's DTO in place. If no practice row matches, EnterpriseId is left
        /// empty, and a duplicated practice ID makes SingleOrDefault throw.
        /// </summary>
        private void PopulateEnterpriseId(UserContextDto userContextDto)
        {
            var config = ObjectFactory.GetInstance<DbConfigSection>(); // HieGateway database configuration section
            using (var context = new Db.HieGatewayDatabaseDataContext(config.ConnectionString)) // database context to HieGateway
            {
                var practice = context.GetTable<Db.Practice>().SingleOrDefault(p => p.PracticeId == userContextDto.PracticeId);
                if (practice != null)
                {
                    userContextDto.EnterpriseId = practice.EnterpriseId;
                }
            }
        }

        private void ValidateRequiredParameter(object parameter, ICoreLogger logger)
        {
            // Objects whose runtime type lacks DataContractAttribute, such as strings, end the
            // recursion here.
            var dataContract = parameter.GetType().GetAttribute<DataContractAttribute>();
            if (dataContract == null)
            {
                return;
            }

            var dataMemebers = parameter.GetType().GetProperties().Cast<PropertyInfo>().Where(prop => IsRequiredDatamember(prop)).ToList();

            if (dataMemebers.IsNullOrEmpty())
                return;

            dataMemebers.ForEach(datamemberProp =>
            {
                var value = datamemberProp.GetValue(parameter, null);

                if (value == null || value == value.GetType().GetDefault())
                {
                    var errorMessage = string.Format("Required Parameter {0} is missing for the service {1}", datamemberProp.Name, serviceName);
                    logger.Critical(errorMessage);
                    throw new FaultException(errorMessage);
                }

                // Recurses into the member's value, so a required member nested inside another
                // required member is checked too; members not marked required are never descended
                // into.
                ValidateRequiredParameter(value, logger);
            });
        }

        private static bool IsRequiredDatamember(ICustomAttributeProvider prop)
        {
            var customAttributes = prop.GetCustomAttributes(typeof(DataMemberAttribute), true);
            // Inherited attributes count, and a property qualifies if any DataMember attribute on
            // it sets IsRequired.
            return customAttributes.ToList().Any(attribute => ((DataMemberAttribute)attribute).IsRequired);
        }

        private void CheckAppIdentifier(string appIdentifier, ICoreLogger logger)
        {
            string decryptedDate;

            try
            {
                // Any exception from decryption is logged with its message and then turned into a
                // fault naming the service.
                decryptedDate = NGRijndael.Decrypt(appIdentifier, "APP_IDENTIFIER_KEY");
            }
            catch (Exception ex)
            {
                logger.Critical(ex.Message);
                logger.Critical(String.Format("{0} Could not verify that request originated from a GalraNo application.", serviceName));
                throw new FaultException(String.Format("{0} Could not verify that request originated from a GalraNo application.", serviceName));
            }

            DateTime dt;
            if (DateTime.TryParse(decryptedDate, out dt) == false)
            {
                logger.Critical(String.Format("{0} Could not verify that request originated from a GalraNo application.", serviceName));
                throw new FaultException("Could not verify that request originated from a GalraNo application.");
            }

            // The decrypted time is compared with the current UTC time in either direction. For
            // example, a value 3 hours old passes, while one 13 hours ahead or behind fails, which
            // is why the message points at the client's clock and time zone.
            if (Math.Abs((DateTime.Now.ToUniversalTime() - Convert.ToDateTime(decryptedDate)).TotalHours) > 12)
            {
                logger.Critical(String.Format("{0} Could not verify that request originated from a GalraNo application, please check your computer's time and time zone settings.", serviceName));
                throw new FaultException(String.Format("{0} Could not verify that request originated from a GalraNo application, please check your computer's time and time zone settings.", serviceName));
            }
        }
    }
}
