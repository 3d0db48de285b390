using System;
using System.ServiceModel;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>The settings repository service: sites fetch and save their queue processors' settings and contact details, and get their certificate.</summary>
    [ServiceContract]
    public interface IQueueProcessorConfigManager
    {
        [OperationContract]
        ZENDAVOConfigEntity[] FetchSettings(ZENDAVOConfigEntity searchCriteria);

        [OperationContract]
        void CheckSettings(ZENDAVOConfigSearchCriteria searchCriteria);

        [OperationContract]
        void SaveSetting(ZENDAVOConfigEntity configSettings);

        [OperationContract]
        void SaveSettings(ZENDAVOConfigEntity[] configSettings);

        [OperationContract]
        string GetCertificate(ZENDAVOContactInfo contactDetail);

        [OperationContract]
        void SaveContactInfo(ZENDAVOContactInfo contactInfo);
    }
}
