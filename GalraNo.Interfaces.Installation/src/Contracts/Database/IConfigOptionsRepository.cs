using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Contracts.Database
{
    /// <summary>What the installer calls on ConfigOptionsRepository (the members its implementations share).</summary>
    public interface IConfigOptionsRepository
    {
        string AppName { get; set; }
        GalraNo.Interfaces.Installation.Contracts.Configuration.DatabaseConnectionInfo DatabaseConnection { get; set; }
        void CreateOptionValue(string keyName, string keyValue);
        void DeleteOptionValue(string keyName);
        Tuple<bool, string> GetOptionValue(string keyName);
        string InstanceName { get; set; }
        void UpdateOptionValue(string keyName, string keyValue);
    }
}
