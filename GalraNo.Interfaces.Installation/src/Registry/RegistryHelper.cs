/*
 * Wraps static registry calls so that each returns a RegistryResult, or null when listing subkeys,
 * instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Win32;
using GalraNo.Interfaces.Installation.Contracts.Registry;

namespace GalraNo.Interfaces.Installation.Registry
{
    public class RegistryHelper : IRegistryHelper
    {

        #region Methods
        public RegistryResult ReadStringFromKey(string keyName, string valueName, string defaultValue)
        {
            try
            {
                object returnString = Microsoft.Win32.Registry.GetValue(keyName, valueName, defaultValue);
                // Registry.GetValue returns null only when the key itself is missing. A missing
                // value under an existing key yields defaultValue and is reported as Success.
                if (returnString == null)
                {
                    return new RegistryResult { Status = RegistryResultStatus.Error, Error = @"Registry Key Not Found." };
                }                

                return new RegistryResult
                           {
                               Status = RegistryResultStatus.Success,
                               ReadValue = returnString.ToString()
                           };
            }
            catch (Exception e)
            {
                return new RegistryResult { Status = RegistryResultStatus.Error, Error = e.ToString() };
            }
        }

        public RegistryResult CreateWriteKey(string keyName, string valueName, string value)
        {
            try
            {
                // SetValue creates the key if it does not exist. Errors such as denied access come
                // back as an Error result with the exception text.
                Microsoft.Win32.Registry.SetValue(keyName, valueName, value);
                return new RegistryResult { Status = RegistryResultStatus.Success};
            }
            catch (Exception e)
            {
                return new RegistryResult { Status = RegistryResultStatus.Error, Error = e.ToString() };
            }
        }

        /// <summary>
        /// keyName is relative to HKEY_LOCAL_MACHINE. If the key does not exist, OpenSubKey returns
        /// null and the following call throws. That failure, like any other, makes the method
        /// return null, so callers must check for null rather than for an empty list.
        /// </summary>
        public List<string> LocalMachineGetAllSubKeys(string keyName)
        {
            try
            {
                RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyName);
                return key.GetSubKeyNames().ToList();
            }
            catch 
            {
                return null;
            }
        }

        #endregion
    }
}
