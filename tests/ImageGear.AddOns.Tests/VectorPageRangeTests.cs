using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Vector;
using Xunit;

namespace ImageGear.AddOns.Tests
{
    // 213: ReadDocument takes a start page and a page count. Reading one page from page 1 must
    // read page 1, which stops where the page is read (the native libraries are not present here);
    // taking the count for an end index reads nothing and gives an empty document.
    public class VectorPageRangeTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Core = typeof(ImGearDIB).Assembly;

        private static object Call(object target, string name, params object[] args)
        {
            MethodInfo method = Array.Find(target.GetType().GetMethods(Any), m => m.Name == name && m.GetParameters().Length == args.Length);
            try { return method.Invoke(target, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        private static object Stream(byte[] bytes)
        {
            return Core.GetType("App.Metadata.EndianStream").GetMethod("OpenBytes", Any).Invoke(null, new object[] { bytes });
        }

        [Theory]
        [InlineData("Dwf.DwfFormat", typeof(ImGearException))]
        [InlineData("Dgn.VectorFormat", typeof(DllNotFoundException))]
        [InlineData("CadInterop.DwgFormat", typeof(DllNotFoundException))]
        public void OnePageFromPageOneIsRead(string formatType, Type stopsWith)
        {
            object format = Activator.CreateInstance(typeof(ImGearVectPage).Assembly.GetType(formatType), true);
            object options = Call(format, "GetOptions");

            Assert.Throws(stopsWith, () => Call(format, "ReadDocument", Stream(new byte[16]), 1, 1, null, options));
        }
    }
}
