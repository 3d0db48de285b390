/*
 * Exposes configuration settings, certificate generation and contact info through a WCF service.
 * Each public manager method builds a fresh data-layer object from the instance's Session,
 * ConfigurationProvider and SessionState, logs its input, and hands the fetch, check or save to
 * that object inside a DurationTimer. Once MyServiceBehavior is applied to a service host, it
 * installs one MyInstanceProvider on every endpoint. That provider builds each manager from the
 * session and providers it was given, so all instances share those objects. Nothing is cached
 * between calls.
 */
using System;
using System.Collections.ObjectModel;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.Managers
{
  /// <summary>
  /// Calls within one session can run at the same time on one instance, and a message is accepted
  /// whatever its To address. Every public method catches and logs its own exceptions; failures
  /// of the save operations are then rethrown to the caller.
  /// </summary>
  [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = false, AddressFilterMode = AddressFilterMode.Any)]
  public class QueueProcessorConfigManager : ManagerBase, IQueueProcessorConfigManager
  {
    #region Default Constructor - <methods>
    /// <summary>
    /// Builds its own EmrSession with an empty log target and leaves both providers null, so data
    /// layers created later receive null providers.
    /// </summary>
    public QueueProcessorConfigManager()
    {
      this.Session = new EmrSession();
      this.Session.LogTargetName = string.Empty;
      this.SessionState = null;
      this.ConfigurationProvider = null;
      Logger.Trace(Session.LogTargetName, "Instantiated x1");
    }
    #endregion Default Constructor - <methods>
    #region Light Constructor - <methods>
    /// <summary>
    /// Keeps the caller's session through the base constructor, then sets both providers to null
    /// after the base constructor has run.
    /// </summary>
    public QueueProcessorConfigManager(ISession session)
      : base(session)
    {
      this.SessionState = null;
      this.ConfigurationProvider = null;
      Logger.Trace(session.LogTargetName, "Instantiated x2");
    }
    #endregion Light Constructor - <methods>

    #region Rich Constructor - <methods>
    /// <summary>
    /// This is the only constructor that keeps caller-supplied providers, and MyInstanceProvider
    /// uses it for every instance.
    /// </summary>
    public QueueProcessorConfigManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
      : base(session, configProvider, sessionProvider)
    {
      Logger.Trace(session.LogTargetName, "Instantiated x3");
    }
    #endregion Rich Constructor - <methods>

    /// <summary>
    /// Returns whatever the settings data layer returns for the criteria. If any step throws, such
    /// as a null searchCriteria in the first trace, the error is logged and not rethrown. In that
    /// case the value assigned so far is returned, which is null unless the fetch itself completed.
    /// </summary>
    public ZENDAVOConfigEntity[] FetchSettings(ZENDAVOConfigEntity searchCriteria)
    {
      ZENDAVOConfigEntity[] configSettings = null;

      try
      {
        using (new DurationTimer("SetEnvironment", Session.LogTargetName, 4))
        {
          Logger.Trace(Session.LogTargetName, searchCriteria.ToString());

          INCSConfigSettingsDataLayer qConfigSettings = new ZENDAVOConfigSettingsData(Session, ConfigurationProvider, SessionState);

          configSettings = qConfigSettings.FetchSettings(searchCriteria);
          Logger.Trace(Session.LogTargetName, configSettings.ToString());
        }
      }
      catch (Exception ex)
      {
        string exceptionMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

        Logger.Error(Session.LogTargetName, "Error occured QueueProcessorConfigManager.FetchSettings \r\n" + exceptionMessage + "\r\nEmpty contract object should be sent to requesting service.");
      }

      return configSettings;
    }

    /// <summary>
    /// Passes only the Data member of the criteria to the data layer. Errors, including a null
    /// argument, are logged and swallowed, so the caller sees no difference between a failed call
    /// and a completed one.
    /// </summary>
    public void CheckSettings(ZENDAVOConfigSearchCriteria searchCriteria)
    {
      try
      {
        using (new DurationTimer("CheckSettings", Session.LogTargetName, 4))
        {
          Logger.Trace(Session.LogTargetName, searchCriteria.ToString());

          INCSConfigSettingsDataLayer qConfigSettings = new ZENDAVOConfigSettingsData(Session, ConfigurationProvider, SessionState);

          qConfigSettings.CheckSettings(searchCriteria.Data);
        }
      }
      catch (Exception ex)
      {
        string exceptionMessage = UtilityFunctions.RecursiveExceptionMessage(ex);

        Logger.Error(Session.LogTargetName,"Error occured QueueProcessorConfigManager.CheckSettings \r\n" + exceptionMessage);
      }
    }

    public void SaveSetting(ZENDAVOConfigEntity configSettings)
    {
      try
      {
        using (new DurationTimer("SaveSetting", Session.LogTargetName, 4))
        {
          Logger.Trace(Session.LogTargetName, configSettings.ToString());

          // The Save overload that takes a user is reached through the
          // IDataLayer<ZENDAVOConfigEntity> view of this object, and Session.User is passed with
          // the entity.
          INCSConfigSettingsDataLayer qConfigSettings = new ZENDAVOConfigSettingsData(Session, ConfigurationProvider, SessionState);

          (qConfigSettings as IDataLayer<ZENDAVOConfigEntity>).Save(configSettings, Session.User);
        }
      }
      catch (Exception ex)
      {
        Logger.Error(Session.LogTargetName, ex.ToString());
        throw;
      }
    }

    /// <summary>
    /// A null array throws in the loop and is logged and rethrown; nothing is saved.
    /// </summary>
    public void SaveSettings(ZENDAVOConfigEntity[] configSettings)
    {
      try
      {
        using (new DurationTimer("SaveSettings", Session.LogTargetName, 4))
        {
          // Every element is traced before anything is saved, so a null element throws here and
          // nothing in the batch reaches Save.
          foreach (ZENDAVOConfigEntity configSetting in configSettings)
            Logger.Trace(Session.LogTargetName, configSetting.ToString());

          // The whole array goes to Save in a single call, together with Session.User.
          INCSConfigSettingsDataLayer qConfigSettings = new ZENDAVOConfigSettingsData(Session, ConfigurationProvider, SessionState);

          (qConfigSettings as IDataLayer<ZENDAVOConfigEntity>).Save(configSettings, Session.User);
        }
      }
      catch (Exception ex)
      {
        Logger.Error(Session.LogTargetName, ex.ToString());
        throw;
      }
    }

    /// <summary>
    /// Generates the certificate first and only then saves the contact. If generation throws, the
    /// contact is not saved and an empty string is returned. A null or empty certificate is logged
    /// as an error, but the contact is still saved. A save failure is logged without being
    /// rethrown, so the generated certificate is returned either way.
    /// </summary>
    public string GetCertificate(ZENDAVOContactInfo contactDetail)
    {
      string certificateData = string.Empty;

      try
      {
        using (new DurationTimer("GetCertificate", Session.LogTargetName, 4))
        {
          Logger.Trace(Session.LogTargetName, contactDetail.ToString());

          INCSCertificateDataLayer qCertificate = new ZENDAVOCertificateData(Session, ConfigurationProvider, SessionState);

          certificateData = qCertificate.GenerateCertificate(contactDetail);
          // A null result counts as length 0, so the length log itself cannot throw on null.
          Logger.Info(Session.LogTargetName, "Certificate data length: " + (certificateData == null ? 0 : certificateData.Length));

          if (string.IsNullOrEmpty(certificateData))
          {
            Logger.Error(Session.LogTargetName, "EMPTY CERTIFICATE!!!");
          }

          INCSContactInfoDataLayer qContactInfo = new ZENDAVOContactInfoData(Session, ConfigurationProvider, SessionState);

          (qContactInfo as IDataLayer<ZENDAVOContactInfo>).Save(contactDetail);
        }
      }
      catch (Exception ex)
      {
        Logger.Error(Session.LogTargetName, ex.ToString());
      }

      return certificateData;
    }

    /// <summary>
    /// Save failures are logged and rethrown to the caller.
    /// </summary>
    public void SaveContactInfo(ZENDAVOContactInfo contactInfo)
    {
      try
      {
        using (new DurationTimer("SaveContactInfo", Session.LogTargetName, 4))
        {
          Logger.Info(Session.LogTargetName, contactInfo.ToString());

          INCSContactInfoDataLayer qContactInfo = new ZENDAVOContactInfoData(Session, ConfigurationProvider, SessionState);

          (qContactInfo as IDataLayer<ZENDAVOContactInfo>).Save(contactInfo);
        }
      }
      catch (Exception ex)
      {
        Logger.Error(Session.LogTargetName, ex.ToString());
        throw;
      }
    }

  }

  /// <summary>
  /// Supplies service objects to WCF. Each GetInstance call builds a new
  /// QueueProcessorConfigManager from the three stored references, which all instances then share.
  /// Under PerSession instancing, WCF asks for one object per session.
  /// </summary>
  public class MyInstanceProvider : IInstanceProvider
  {
    public ISession Session;
    public ISessionProvider SessionState;
    public IConfigurationProvider ConfigProvider;

    public MyInstanceProvider()
    {
      this.Session = null;
      this.SessionState = null;
      this.ConfigProvider = null;
    }
    /// <summary>
    /// The references are stored exactly as given, with no null checks.
    /// </summary>
    public MyInstanceProvider(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
    {
      this.Session = session;
      this.SessionState = sessionState;
      this.ConfigProvider = configProvide;
    }
    public object GetInstance(InstanceContext instanceContext, Message message)
    {
      // The manager's constructor takes the config provider before the session provider, the
      // reverse of this class's constructor order.
      return new QueueProcessorConfigManager(Session, ConfigProvider, SessionState);
    }

    public object GetInstance(InstanceContext instanceContext)
    {
      return new QueueProcessorConfigManager(Session, ConfigProvider, SessionState);
    }


    /// <summary>
    /// Nothing is released or disposed here, and the shared session and providers stay in use for
    /// later instances.
    /// </summary>
    public void ReleaseInstance(InstanceContext instanceContext, object instance)
    {
    }
  }

  /// <summary>
  /// Takes effect only when added to a service host's behaviors before the host opens, because that
  /// is when WCF calls ApplyDispatchBehavior.
  /// </summary>
  public class MyServiceBehavior : IServiceBehavior
  {
    public ISession Session;
    public ISessionProvider SessionState;
    public IConfigurationProvider ConfigProvider;

    /// <summary>
    /// Built once in the constructor from the constructor arguments. Assigning the public fields
    /// afterwards does not change what this provider passes to new managers.
    /// </summary>
    private MyInstanceProvider myProvider;

    #region Default Constructor - <methods>
    public MyServiceBehavior()
    {
      this.Session = null;
      this.SessionState = null;
      this.ConfigProvider = null;

      this.myProvider = new MyInstanceProvider();
    }
    #endregion Default Constructor - <methods>
    #region Rich Constructor - <methods>
    public MyServiceBehavior(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
    {
      this.Session = session;
      this.SessionState = sessionState;
      this.ConfigProvider = configProvide;

      this.myProvider = new MyInstanceProvider(session, sessionState, configProvide); ;
    }
    #endregion Rich Constructor - <methods>

    #region IServiceBehavior interface members - <methods>
    /// <summary>
    /// Left empty, so no binding parameters are added.
    /// </summary>
    public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
    {
    }

    /// <summary>
    /// Sets the same provider object on every endpoint of every channel dispatcher, so all
    /// endpoints build managers from one set of references.
    /// </summary>
    public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
    {
      foreach (ChannelDispatcher dispatcher in serviceHostBase.ChannelDispatchers)
      {
        foreach (EndpointDispatcher epDispatcher in dispatcher.Endpoints)
        {
          epDispatcher.DispatchRuntime.InstanceProvider = myProvider;
        }
      }
    }

    /// <summary>
    /// No checks are made on the service description or host.
    /// </summary>
    public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
    {
    }
    #endregion IServiceBehavior interface members - <methods>
  }
}
