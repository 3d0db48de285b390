using System;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Core;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>Who a manager or data layer works for, in which environment, and where it logs.</summary>
    public interface ISession
    {
        NGWebEntity User { get; }

        string CurrentUserId { get; }

        string Environment { get; set; }

        string LogTargetName { get; set; }
    }

    /// <summary>Named and indexed values kept for a session.</summary>
    public interface ISessionProvider
    {
        object this[string name] { get; set; }

        object this[int index] { get; set; }
    }

    /// <summary>Settings by name, and the data source an environment connects to.</summary>
    public interface IConfigurationProvider
    {
        string this[string name] { get; }

        OdbcDataSourceEntry ConnectionInformation(string environment);
    }

    /// <summary>Saves contract objects for a user.</summary>
    public interface IDataLayer<T>
    {
        bool Save(T item);

        bool Save(T item, NGWebEntity user);

        bool Save(T[] items, NGWebEntity user);
    }
}
