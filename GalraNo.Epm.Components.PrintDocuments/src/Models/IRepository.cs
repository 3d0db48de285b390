/*
 * Loads a list of T by running SQL through a DatabaseClient, and can be disposed.
 */
using GalraNo.Data;
using System;
using System.Collections.Generic;


namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    interface IRepository<T> : IDisposable where T : class
    {
        List<T> Get(string SQL, DatabaseClient dbClient);
    }
}
