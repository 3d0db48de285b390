using System;
using System.Globalization;
using System.Threading;
using System.Xml;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Impl;
using Xunit;

namespace Dorrezo.Sdk.Tests
{
    public class ObjectSerializationTests
    {
        // The wire's timestamps are ISO dates of the Gregorian calendar, whatever the culture of the process.
        [Fact]
        public void DirectoryQueryTimesAreGregorianUnderAThaiCulture()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("th-TH");
            try
            {
                DirectoryQuery query = new DirectoryQuery();
                query.DirectoryInformation = new SearchDirectorySettings();
                query.DirectoryInformation.ActiveStartTime = new DateTime(2024, 3, 4, 10, 0, 0, DateTimeKind.Utc);

                XmlDocument message = (XmlDocument)new ObjectSerialization(null).MapDirectoryServiceGetProvidersMessage(null, query);

                Assert.Equal("2024-03-04T10:00:00.000Z", message.SelectSingleNode("//*[local-name()='ActiveStartTime']").InnerText);
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }
    }
}
