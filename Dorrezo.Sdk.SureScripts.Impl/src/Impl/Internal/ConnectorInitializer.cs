/*
 * Collects four strings behind IConnectorInfoInitialize as plain get/set properties, each reading
 * and writing its own backing field, so they can be filled in one at a time and then read
 * together.
 */
using System;
using Dorrezo.Sdk.SureScripts.Data.Internal;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
   /// <summary>
   /// Internal object to initialize a <see cref="Dorrezo.Sdk.SureScripts.Data.ConnectorInfo"/> entity
   /// </summary>
   /// <seealso cref="Dorrezo.Sdk.SureScripts.Data.ConnectorInfo"/>
   class ConnectorInitializer : IConnectorInfoInitialize
   {
      /// <summary>
      /// All four fields start null, and the setters store whatever they are given, null or empty
      /// included, without checking it.
      /// </summary>
      private string _ConnectorUrl;
      private string _Manufacturer;
      private string _Version;
      private string _WorkplaceId;

      public string ConnectorUrl
      {
         get { return _ConnectorUrl; }
         set { _ConnectorUrl = value; }
      }

      public string Manufacturer
      {
         get { return _Manufacturer; }
         set { _Manufacturer = value; }
      }

      public string Version
      {
         get { return _Version; }
         set { _Version = value; }
      }

      public string WorkplaceId
      {
         get { return _WorkplaceId; }
         set { _WorkplaceId = value; }
      }
   }
}
