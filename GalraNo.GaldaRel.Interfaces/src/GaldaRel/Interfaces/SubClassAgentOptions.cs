/*
 * Lets agent options be read and written through IConfiguration by key path, using only the last
 * path segment as the AgentOptions key.
 */
using System;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Epm.Components.BusinessModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.GaldaRel.Interfaces
{
   internal class SubClassAgentOptions : AgentOptions, GalraNo.Core.Configuration.IConfiguration
   {
      #region Properties

      #region IConfiguration Members

      GalraNo.Core.NGValue GalraNo.Core.Configuration.IConfiguration.this[string keyPath] {
         get { 
            // For example, "Options/BASE/Input" gives "Input"; a key without '/' gives LastIndexOf
            // -1 plus 1, i.e. the whole key.
            string AgentOptionsKey=keyPath.Substring(keyPath.LastIndexOf('/')+1);
            object configvalue=this[AgentOptionsKey];
            return new GalraNo.Core.NGValue(configvalue);
         }

         // The setter trims the path the same way and stores the raw Value, not the NGValue
         // wrapper.
         set { this[keyPath.Substring(keyPath.LastIndexOf('/')+1)]=value.Value; }
      }

      #endregion IConfiguration Members
      #endregion Properties
   }

}
