using GalraNo.Epm.Collections;
using Xunit;

namespace GalraNo.Epm.Collections.Tests
{
    public class ValueKeyCollectionTests
    {
        [Fact]
        public void KeyedAndUnkeyedValuesAreKeptAndEnumeratedAsValues()
        {
            var c = new ValueKeyCollection();
            c.Add("a", "k1");
            c.Add("b");
            Assert.True(c.ContainsKey("k1"));
            Assert.False(c.ContainsKey("K1"));
            var seen = new System.Collections.Generic.List<object>();
            foreach (var v in c) seen.Add(v);
            Assert.Equal(new object[] { "a", "b" }, seen);
        }
    }
}
