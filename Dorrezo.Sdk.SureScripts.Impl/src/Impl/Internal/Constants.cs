namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
   /// <summary>
   /// Module shared constants used through the SureScripts.Impl module
   /// </summary>
   static class Constants
   {
      /// <summary>
      /// Config parameter identifying the eventing service ip address
      /// </summary>
      internal const string ConfigSscEventingIp = "surescripts.eventing.ip";

      /// <summary>
      /// Default value of the eventing service port
      /// </summary>
      internal const int ConfigSscEventingPortDefaultValue = 9755;

      /// <summary>
      /// Config parameter identifying the eventing service port
      /// </summary>
      internal const string ConfigSscEventingPort = "surescripts.eventing.port";

      /// <summary>
      /// Session wide key identifying an instance of an <c>Dorrezo.Sdk.SureScripts.Impl.Internal.WSEPrefixedSoapStrategy</c>
      /// </summary>
      internal const string WseSscCommandStrategyKey = "ssc.wse.strategy";

      /// <summary>
      /// Global key identifying an instance of a <c>Dorrezo.Sdk.SureScripts.Impl.Internal.Listener.ISccEventListener</c>
      /// </summary>
      internal const string SscEventListenerKey = "ssc.eventlistener";

      /// <summary>
      /// Application wide key identifying an instance of a <c>Dorrezo.Sdk.SureScripts.Impl.Internal.CodeResolverService</c>
      /// </summary>
      internal const string CodeResolverServiceKey = "ssc.coderesolver";

      /// <summary>
      /// The OID associated with SS error phrase lists
      /// </summary>
      internal const string SureScriptsErrorOid = "2.16.840.1.113883.3.37.5.9.1.2.3.9";

      /// <summary>
      /// The version associated with SS error phrase lists
      /// </summary>
      internal const string SureScriptsErrorVersion = "1.0.0";

      /// <summary>
      /// Application wide key identifying an instance of the configuration service bound to Dorrezo.Sdk.Runtime.Spi.ILscContext
      /// </summary>
      /// <see cref="Dorrezo.Sdk.Runtime.Spi.ILscContext"/>
      internal const string ConfigurationServiceKey = "scc.configuration";
      
      /// <summary>
      /// The session token key stored in the session space of a LSC context
      /// </summary>
      internal const string SessionTokenKey = "scc.session.token";

      /// <summary>
      /// Config parameter identifying whether SSC repository auto update is enabled.
      /// </summary>
      internal const string ConfigSscRepositoryUpdate = "surescripts.sdk.repository.update";
   }
}
