/*
 * Dictionary-backed IConfiguration for tests: values set through the indexer are returned by key,
 * and reading a key never set throws KeyNotFoundException from the dictionary.
 */
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Configuration;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    public class ConfigurationTestHelper : IConfiguration
    {
        public NGValue this[string keyPath]
        {
            get
            {
                return this.dictionary[keyPath];
            }

            set
            {
                this.dictionary[keyPath] = value;
            }
        }

        private Dictionary<string, NGValue> dictionary = new Dictionary<string, NGValue>();
    }
}
