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
   }
}
