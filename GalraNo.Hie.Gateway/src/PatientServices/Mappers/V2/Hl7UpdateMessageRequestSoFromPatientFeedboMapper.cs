/*
 * Builds an HL7 v2 ADT A08 patient update message from a patient feed object and returns it in a
 * request object, together with its control id and an audit identifier string. Map stores the
 * configuration and logger from the composite in fields and gets a message factory before calling
 * the private setters, which all read those fields, so the setters must run only from inside Map.
 * SetAdtMessage fills the MSH, EVN, PID and PV1 segments in that order. The configuration's
 * QueryIhe flag switches several values between two profiles.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.ServiceObjects;
using Dravonix.Symphonia3;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
	public class Hl7UpdateMessageRequestSoFromPatientFeedboMapper : IMapper<MapComposite<PatientFeedBo, ConfigLoggerComposite<PixV2>>, Hl7UpdateMessageRequestSo>
	{
		private readonly Hl7MessageHelper messageHelper;
		private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;
		/// <summary>
		/// Set on every Map call and read by all the private setters, so it holds the values of the
		/// most recent call.
		/// </summary>
		private PixV2 config;
		private ICoreLogger logger;
		private MessageFactory symphoniaFactory;

		public Hl7UpdateMessageRequestSoFromPatientFeedboMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
		{
			this.symphoniaFactoryProvider = symphoniaFactoryProvider;
			messageHelper = new Hl7MessageHelper();
		}

		public Hl7UpdateMessageRequestSo Map(MapComposite<PatientFeedBo, ConfigLoggerComposite<PixV2>> composite)
		{
			config = composite.Source2.Config;
			logger = composite.Source2.Logger;
			PatientFeedBo source = composite.Source1;

			symphoniaFactory = symphoniaFactoryProvider.GetFactory(logger);

			logger.Trace("Hl7UpdateMessageRequestSoFromPatientFeedboMapper.Map() called");

			var updateMessageRequestSo = new Hl7UpdateMessageRequestSo();

			// The same generated id goes into the MSH header through SetAdtMessage and into the
			// returned MessageControlId, so the caller can match replies to this message.
			var messageControlId = MessageIdHelper.GenerateMessageId();

			var messageQry = symphoniaFactory.CreateMessage("ADTA08");

			SetAdtMessage(messageQry, source, messageControlId);

			// Built from identifier repetition [0] after the message is filled. For example, ID
			// 123, authority name SYS and authority OID 1.2.3 give 123^^^SYS&1.2.3&ISO.
			updateMessageRequestSo.AuditMessage = String.Format("{0}^^^{1}&{2}&ISO",
				messageQry.GetElementAt("PID/PatientIdentifierList[0]/ID").GetEncodedValue(),
				messageQry.GetElementAt("PID/PatientIdentifierList[0]/AssigningAuthority/Name").GetEncodedValue(),
				messageQry.GetElementAt("PID/PatientIdentifierList[0]/AssigningAuthority/ID").GetEncodedValue());

				logger.Trace("Hl7UpdateMessageRequestSoFromPatientFeedboMapper.Map() succeeded with return message");

			updateMessageRequestSo.Message = messageQry.GetEncodedValue();
			updateMessageRequestSo.MessageControlId = messageControlId;

			return updateMessageRequestSo;
		}

		private void SetAdtMessage(IMessageElement qryRoot, PatientFeedBo source, String messageId)
		{
			logger.Trace("Hl7MessageAdtBoMapper.SetADTMessage() called");

			SetAdtmsh(qryRoot, messageId);
			SetAdtevn(qryRoot);
			SetAdtpid(qryRoot, source);
			SetAdtPv1(qryRoot, source);

			logger.Trace("Hl7MessageAdtBoMapper.SetADTMessage() succeeded");
		}

		private void SetAdtmsh(IMessageElement qryRoot, String messageId)
		{
			logger.Trace("Hl7MessageAdtBoMapper.SetADTMSH() called");

			messageHelper.AppendMessageHeader(qryRoot, config.MessageHeader, messageId);

			qryRoot.GetElementAt("MSH/ProcessingID").SetEncodedValue("P");

			// Under QueryIhe the header gets message structure ADT_A01 and version 2.3.1.
			// Otherwise only the version is set, to 2.5, and the structure is left as the header
			// helper and factory produced it.
			if (config.QueryIhe)
			{
				qryRoot.GetElementAt("MSH/MessageType/MessageStructure").SetEncodedValue("ADT_A01");
				qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.3.1";
			}
			else
			{
				qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
			}

			qryRoot.GetElementAt("MSH/AcceptAcknowledgementType").SetEncodedValue("AL");

			logger.Trace("Hl7MessageAdtBoMapper.SetADTMSH() succeeded");
		}

		private void SetAdtPv1(IMessageElement qryRoot, PatientFeedBo source)
		{
			// PV1 patient class O is written only under QueryIhe; otherwise the segment is left
			// untouched.
			if (config.QueryIhe)
			{
				qryRoot.GetElementAt("PV1/PatientClass").Value = "O";
			}
		}

		private void SetAdtpid(IMessageElement qryRoot, PatientFeedBo source)
		{
			logger.Trace("Hl7MessageAdtBoMapper.SetADTPID() called");

			// Name parts are written only when non-empty. Under QueryIhe the name type code L is
			// set if either the surname or the first name is present. Last and First must not be
			// null here, because their Length is read directly.
			if (source.Patient.NameInfo.Last.Length > 0)
			{
				qryRoot.GetElementAt("PID/PatientName/Surname").Value = source.Patient.NameInfo.Last;

				if (config.QueryIhe)
				{
					qryRoot.GetElementAt("PID/PatientName/NameTypeCode").SetEncodedValue("L");
				}
			}
			if (source.Patient.NameInfo.First.Length > 0)
			{
				qryRoot.GetElementAt("PID/PatientName/Firstname").Value = source.Patient.NameInfo.First;

				if (config.QueryIhe)
				{
					qryRoot.GetElementAt("PID/PatientName/NameTypeCode").SetEncodedValue("L");
				}
			}

			var strDateTime = String.Empty;
			// DateTime.MinValue stands for an unknown birthday, and then no birth date is written.
			// Otherwise the date goes out as yyyyMMdd, with no time part.
			if (source.Patient.Birthday != DateTime.MinValue)
			{
				DateTime pd = source.Patient.Birthday;
				strDateTime = pd.ToString("yyyyMMdd");
			}
			if (strDateTime.Length > 0)
			{
				qryRoot.GetElementAt("PID/BirthDateTime").Value = source.Patient.Birthday.ToString("yyyyMMdd");
			}
			if (!source.Patient.Sex.IsNullOrEmpty())
			{
				qryRoot.GetElementAt("PID/Sex").Value = source.Patient.Sex;
			}
			if (!String.IsNullOrEmpty(source.Patient.Ssn))
			{
				qryRoot.GetElementAt("PID/SSN").Value = source.Patient.Ssn;
			}

			messageHelper.SetPidCode(qryRoot, source.Patient.Ethnicity, "EthnicGroup")
					.SetPidCodes(qryRoot, source.Patient.Races, "Race")
					.SetPidCode(qryRoot, source.Patient.Language, "Language");

			if (!source.Patient.MothersMaidenName.IsNullOrEmpty())
			{
				qryRoot.GetElementAt("PID/MothersMaidenName/Surname").SetEncodedValue(source.Patient.MothersMaidenName);
				if (config.QueryIhe)
				{
					qryRoot.GetElementAt("PID/MothersMaidenName/NameTypeCode").SetEncodedValue("L");
				}
			}

			messageHelper.AppendAddress(qryRoot, source.Patient.Address);

			// Each phone is appended through the plain phone helper when the configured
			// sub-version is Hl7, and through the XTN helper for any other sub-version.
			if (!source.Patient.Phones.IsNullOrEmpty())
			{
				if (config.Hl7V2SubVersion.Equals(Hl7V2SubVersion.Hl7)) { source.Patient.Phones.ForEach(p => messageHelper.AppendPhone(qryRoot, p)); }
				else { source.Patient.Phones.ForEach(p => messageHelper.AppendXtnPhone(qryRoot, p)); }
			}

			IMessageElement whatPatientIds = qryRoot.GetElementAt("PID/PatientIdentifierList");
			// The internal id is trimmed before use and tagged with the sending system's OID as
			// its assigning authority.
			AppendIdAndDomains(whatPatientIds, source.Patient.InternalId.Trim(), config.ApplicationInfo.SendingSystem.Oid);

			logger.Trace("Hl7MessageAdtBoMapper.SetADTPID() succeeded");
		}

		/// <summary>
		/// Appends one new repetition to the identifier list. An empty id leaves the ID component
		/// unset; under QueryIhe the authority name then falls back to the external system's name,
		/// while the authority ID stays the given OID. IDType is always ISO.
		/// </summary>
		private void AppendIdAndDomains(IMessageElement whatIdAndDomains, String strId, String domainOid)
		{
			logger.Trace("Hl7MessageAdtBoMapper.AppendIDAndDomains() called");

			IMessageElement whaIDCount = whatIdAndDomains.AppendElement();
			if (strId.Length > 0)
			{
				whaIDCount.GetElementAt("ID").SetEncodedValue(strId);
			}
			if (config.QueryIhe)
			{
				whaIDCount.GetElementAt("AssigningAuthority/Name").Value = strId.Length > 0 ? config.ApplicationInfo.SendingSystem.Name : config.ApplicationInfo.ExternalSystem.Name;
			}
			whaIDCount.GetElementAt("AssigningAuthority/ID").Value = domainOid;
			whaIDCount.GetElementAt("AssigningAuthority/IDType").Value = "ISO";

			logger.Trace("Hl7MessageAdtBoMapper.AppendIDAndDomains() succeeded");
		}

		private void SetAdtevn(IMessageElement qryRoot)
		{
			logger.Trace("Hl7MessageAdtBoMapper.SetADTEVN() called");
			qryRoot.GetElementAt("EVN/EventTypeCode_DEPRECATED").Value = config.AdtType.ToString();
			// The recorded time is the local clock at mapping time, formatted to the second as
			// yyyyMMddHHmmss.
			qryRoot.GetElementAt("EVN/RecordedDateTime").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmmss"));
			logger.Trace("Hl7MessageAdtBoMapper.SetADTEVN() succeeded");
		}
	}
}
