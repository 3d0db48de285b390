using System;
using System.IO;
using GalraNo.Core.Configuration;
using GalraNo.Core.Cryptography;
using Xunit;

namespace GalraNo.Core.Tests
{
    public class ValueAndConfigTests
    {
        [Fact]
        public void IniValuesAreReadByPathAndEncryptedLoginsAreDecrypted()
        {
            string ini = Path.Combine(Path.GetTempPath(), "gc_" + Guid.NewGuid().ToString("N") + ".ini");
            File.WriteAllLines(ini, new[]
            {
                "; settings", "[LOGON]", "Last_Enterprise = 00002", "[Data Sources]", "Source1=NGProd",
                "[NGProd]", "UID=sa", "PWD=~" + NGEncrypt.EncryptBlowFish("secret", NGEncrypt.sNG_PASSWORD_KEY),
            });
            try
            {
                var config = new AppConfig { INI_FileName = ini };
                Assert.Equal("00002", config["logon/Last_Enterprise"].GetString());
                Assert.True(config["LOGON/Missing"].IsNull);
                Assert.Equal("NGProd", config.GetDSN());
                Assert.Equal("sa", config.GetUID());
                Assert.Equal("secret", config.GetPWD());
                config["LOGON/Last_Provider"] = new NGValue("P1");
                Assert.Equal("P1", config["LOGON/Last_Provider"].GetString());
                Assert.Equal("00002", config["LOGON/Last_Enterprise"].GetString());
                Assert.Throws<ArgumentException>(() => config["NoSection"]);
            }
            finally
            {
                File.Delete(ini);
            }
        }

        [Fact]
        public void DatesAreReadInHl7FormsAndBadDatesFail()
        {
            Assert.Equal(new DateTime(2008, 10, 20, 11, 44, 32), new NGValue("20081020114432").GetDateTime());
            Assert.Equal(new DateTime(2011, 2, 19), new NGValue("20110219000000.0000-0600").GetDateTime());
            Assert.Equal(new DateTime(2008, 1, 1), new NGValue("2008").GetDateTime());
            Assert.Throws<FormatException>(() => new NGValue("00000000").GetDateTime());
            Assert.Throws<FormatException>(() => new NGValue("bogus").GetDateTime());
            Assert.Equal(DateTime.MinValue, new NGValue(null).GetDateTimeSafe());
        }

        [Fact]
        public void SafeReadsGiveDefaultsWhereStrictReadsThrow()
        {
            Assert.Equal(0m, new NGValue("abc").GetDecimalSafe());
            Assert.Equal(200.001m, new NGValue("200.0010").GetDecimalSafe());
            Assert.Throws<FormatException>(() => new NGValue("abc").GetInt32());
            Assert.True(new NGValue("Y").GetIndicator());
            Assert.False(new NGValue(DBNull.Value).GetIndicatorSafe());
            Assert.Equal(Guid.Empty, new NGValue("x").GetSysGuidSafe());
            Assert.Null(new NGValue("").GetNullableSysGuidSafe());
        }
    }
}
