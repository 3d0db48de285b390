using System.Collections.Generic;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>A record that SmartDBHelper reads: given itself as the search input, it reads the matching records.</summary>
    public interface ISmartDBRecord<T>
    {
        List<T> ReadTable(DatabaseClient client);
    }
}
