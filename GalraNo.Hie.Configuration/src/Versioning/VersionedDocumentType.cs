namespace GalraNo.Hie.Configuration.Versioning
{
  /// <summary>
  /// New kinds also need a case in VersionedDocumentRepositoryFactory, or it throws.
  /// </summary>
  public enum VersionedDocumentType
  {
    WebConfig,
    HieConfig,
    iRem,
    AgentsFile,
    AgentsConfig,
    AdminWebConfig,
    iREM = iRem,
    AppConfiguration = AgentsConfig,

    // Names that the gateway's upgrade units give the same kinds.
    Web = WebConfig,
    WEB = WebConfig,
    WebConfigDocument = WebConfig,
    HieConfiguration = HieConfig,
    HIEConfiguration = HieConfig,
    HealthInformationExchangeConfiguration = HieConfig,
    HieAgentConfig = AgentsFile,

    // Names the gateway's upgrade units use whose kind no source gives: new values (only their uniqueness
    // matters); VersionedDocumentRepositoryFactory has no case for them.
    HIEGateway = 100,
    Source = 101,
    System = 102,
    Config = 103,
    Hub = 104,
    HieGatewayConfigDocument = 105,
    GatewayConfiguration = 106,
    GlobalConfiguration = 107,
    HieAdminConfiguration = 108,
    HIE = 109
   }
}
