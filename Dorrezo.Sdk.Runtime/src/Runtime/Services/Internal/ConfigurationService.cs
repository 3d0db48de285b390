/*
 * Stores string properties in the service scope of the context passed to Init, so Init must run
 * before any other call. SetProperty also copies sdk.log.filename, sdk.log.factory and
 * sdk.log.level into LogConfiguration; any other sdk.log. key is only stored.
 */
using System;
using System.IO;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;

namespace Dorrezo.Sdk.Runtime.Services.Internal
{
	/// <summary>
	/// Default implementation of the SDK configuration service.
	/// </summary>
	/// <exclude/>
	internal class ConfigurationService : IConfigurationService, IInitializable
	{
		private ILscContext _LscContext = null;

		#region IConfigurationService

		public void SetProperty(string key, string value)
		{
			_LscContext.Set(ContextScope.Service, key, value);
            //handle logging changes here.
            if(key != null && key.StartsWith("sdk.log."))
            {
                switch (key)
                {
                    case "sdk.log.filename":
                        LogConfiguration.SimpleLogFilename = value;
                        break;
                    case "sdk.log.factory":
                        LogConfiguration.LogFactoryImplementation = value;
                        break;
                    case "sdk.log.level":
                        LogConfiguration.SimpleLogLevel = value;
                        break;  
                }  
            }
		}

		public string GetProperty(string key)
		{
			return _LscContext.Get(ContextScope.Service, key) as string;
		}

		public string[] GetAllSetProperties()
		{
			return _LscContext.GetAttributeNames(ContextScope.Service);
		}

		public bool LoadFromStream(Stream configurationStream)
		{
			StreamReader sr = new StreamReader(configurationStream);
			String line = null;
			// Keys and values are not trimmed, so the line "a = b" stores the key "a " with the
			// value " b".
			while( (line = sr.ReadLine()) != null)
			{
				// A line with more than one "=" keeps all text after the first "=" as its value;
				// lines with no "=" are skipped.
				String[] keyValuePair = line.Split("=".ToCharArray(), 2);
				if (keyValuePair.Length < 2)
				{
					continue;
				}
				SetProperty(keyValuePair[0],keyValuePair[1]);
			}
			// The method returns true whenever reading finishes without an exception.
			return true;
		}

		public void Init(ILscContext context)
		{
			_LscContext = context;
		}
		#endregion
	}
}
