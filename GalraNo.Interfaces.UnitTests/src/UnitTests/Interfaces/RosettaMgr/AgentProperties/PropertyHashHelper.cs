/*
 * Builds matching test fixtures and compares them in two ways. A Dictionary and a PropertyHash are
 * filled with the same three keys, each set to "NO". Tests modify one side, pass both to a
 * checker, and then use the assertion wrappers to see whether the checker changed or restored the
 * hash. Both equality helpers compare counts first and then look up each key of the first argument
 * in the second.
 */
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaMgr.AgentProperties
{
    public class PropertyHashHelper
    {
        /// <summary>
        /// Returns a new hash on every call, so a test can change it without affecting another
        /// fixture.
        /// </summary>
        public static PropertyHash GetTestPropertyHash()
        {
            var hash = new PropertyHash();
            hash["Include_Sensitive_Data"] = "NO";
            hash["Enable_Advanced_Audit"] = "NO";
            hash["Boardwalk"] = "NO";
            return hash;
        }

        /// <summary>
        /// Holds the same keys and values as GetTestPropertyHash, so a fresh pair compares equal.
        /// </summary>
        public static Dictionary<string, string> GetTestPropertyDictionary()
        {
            Dictionary<string, string> dictionary = new Dictionary<string, string>();
            dictionary["Include_Sensitive_Data"] = "NO";
            dictionary["Enable_Advanced_Audit"] = "NO";
            dictionary["Boardwalk"] = "NO";
            return dictionary;
        }

        public static void TestDictionaryIsEqualToPropertyHash(Dictionary<string,string> properties1, PropertyHash properties2)
        {
            Assert.IsTrue(DictionaryAndPropertyHashAreEqual(properties1, properties2));
        }

        public static void TestDictionaryIsNotEqualToPropertyHash(Dictionary<string, string> properties1, PropertyHash properties2)
        {
            Assert.IsFalse(DictionaryAndPropertyHashAreEqual(properties1, properties2));
        }

        public static void Test_Property_Hashes_Are_Equal(PropertyHash properties1, PropertyHash properties2)
        {
            Assert.IsTrue(PropertyHashesAreEqual(properties1, properties2));
        }

        private static bool DictionaryAndPropertyHashAreEqual(Dictionary<string, string> properties1, PropertyHash properties2)
        {
            // If the counts match and every dictionary key is found in the hash, the two key sets
            // are the same. For example, 3 keys against 4 entries returns false here, before any
            // key is checked.
            if(properties1.Count != properties2.Hashtable.Count)
            {
                return false;
            }
            foreach (string key in properties1.Keys)
            {
                if (!properties2.Hashtable.ContainsKey(key))
                {
                    return false;
                }
                // Values are compared with the stored object's Equals, so the types must match as
                // well as the values.
                if (!properties2.Hashtable[key].Equals(properties1[key]))
                {
                    return false;
                }
            }
            return true;
        }

        private static bool PropertyHashesAreEqual(PropertyHash properties1, PropertyHash properties2)
        {
            if (properties1.Hashtable.Count != properties2.Hashtable.Count)
            {
                return false;
            }
            // Indexing properties2 with a key it lacks gives no match for a non-null value, so
            // after the count check this loop also catches differing key sets.
            foreach (object key in properties1.Hashtable.Keys)
            {
                if (!object.Equals(properties1.Hashtable[key], properties2.Hashtable[key]))
                {
                    return false;
                }
            }
            return true;
        }
    }
}
