/*
 * Checks that DemographicHelpers.GetPersonAgeInYears counts completed years between a birth date
 * and a reference date, including for a 29 February birth date. It also checks that the
 * one-argument overload agrees with passing DateTime.Now.
 */
using System;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo;
using NUnit.Framework;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestDemographicHelpers
    {
        DateTime dob = new NGValue("01/02/1950").GetDateTime();

        [Test]
        public void GetPersonAgeInYears()
        {
            // For a birth date of 01/02/1950, the reference date 01/01/2010 falls before the
            // birthday and gives 59; the birthday itself and any later day give 60.
            int age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("01/01/2010").GetDateTime());
            Assert.IsTrue(age1 == 59);
            age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("01/02/2010").GetDateTime());
            Assert.IsTrue(age1 == 60);
            age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("01/03/2010").GetDateTime());
            Assert.IsTrue(age1 == 60);

            dob = new NGValue("02/29/2008").GetDateTimeSafe();
            age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("03/01/2008").GetDateTime());
            Assert.IsTrue(age1 == 0);
            // For a birth date of 29 February 2008, 28 February 2010 still counts as 1 and 1 March
            // 2010 as 2, so in a non-leap year the year completes on 1 March; 29 February 2012
            // gives 4.
            age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("02/28/2010").GetDateTime());
            Assert.IsTrue(age1 == 1);
            age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("03/01/2010").GetDateTime());
            Assert.IsTrue(age1 == 2);
            age1 = DemographicHelpers.GetPersonAgeInYears(dob, new NGValue("02/29/2012").GetDateTime());
            Assert.IsTrue(age1 == 4);

            dob = new NGValue("01/01/1980").GetDateTime();
            int age = DemographicHelpers.GetPersonAgeInYears(dob, DateTime.Now);  
            // The overload without a reference date is expected to measure against the current
            // time.
            int age2 = DemographicHelpers.GetPersonAgeInYears(dob);         
            Assert.IsTrue(age == age2);
        }
    }
}
