/*
 * Holds fixed test messages: a caret-separated provider string, two XML prescription messages, and
 * several delimited status, fill and refill-request messages built from joined literals. Some of
 * these messages contain {{...}} tokens that a caller has to replace before the text is used.
 * Every member is a public static field that is not readonly, so a test that assigns one changes
 * it for every later test in the same run.
 */
namespace GalraNo.Interfaces.UnitTest
{
    public partial class HL7MessageLibrary
    {
        /// <summary>
        /// Formats to Intrf_UnitTests_1234^UnitTests^Interfaces^^^^MD. The three arguments fill the
        /// first three caret-separated components, the next four carets leave three empty
        /// components, and MD comes last. UnitTests and Interfaces are also the two words that
        /// When_intended_recipient_not_found expects in its exception message.
        /// </summary>
        public static string Provider = string.Format("{0}^{1}^{2}^^^^MD",
            "Intrf_UnitTests_1234", "UnitTests", "Interfaces");

        /// <summary>
        /// A verbatim string, so the XML uses single-quoted attributes and needs no escapes. The
        /// {{RxReference}} and {{lastName}} tokens sit in the order number and patient last name
        /// and stay literal until a caller replaces them. The declaration names utf-16, the same
        /// encoding .NET uses for strings in memory. The Note repeats one sentence many times, far
        /// past the 210 characters it mentions, so any message built from this text carries an
        /// over-long note.
        /// </summary>
        public static string NewRx = @"<?xml version='1.0' encoding='utf-16' standalone='yes'?><!--1/18/2006 3:31:50 PM--><Message xmlns='http://www.surescripts.com/messaging'><Header><To>mailto:10.ncpdp@surescripts.com</To><From>mailto:123456789.spi@surescripts.com</From><MessageID>F654078AA4524E1495BA65559B09A2D7</MessageID><SentTime>2006-01-18T20:31:51Z</SentTime></Header><Body><NewRx><PrescriberOrderNumber>{{RxReference}}</PrescriberOrderNumber><Pharmacy><Identification><NCPDPID>5</NCPDPID></Identification><StoreName>Lindenwood Drug</StoreName><Address><AddressLine1>6903 Lansdowne Ave</AddressLine1><City>Douglasville</City><State>GA</State><ZipCode>30135</ZipCode></Address><PhoneNumbers><Phone><Number>7706782440</Number><Qualifier>FX</Qualifier></Phone><Phone><Number>6787812445</Number><Qualifier>TE</Qualifier></Phone></PhoneNumbers></Pharmacy><Prescriber><Identification><DEANumber>40303</DEANumber><SPI>123456789</SPI></Identification><Name><LastName>Cook</LastName><FirstName>Charles</FirstName></Name><Address><AddressLine1>1670 Peck Street</AddressLine1><City>Muskegon</City><State>MI</State><ZipCode>49441</ZipCode></Address><PhoneNumbers><Phone><Number>2156577010</Number><Qualifier>TE</Qualifier></Phone></PhoneNumbers></Prescriber><Patient><Identification><FileID>E6B1E96F8D074E0D9246BCC78D15D295</FileID></Identification><Name><LastName>{{lastName}}</LastName><FirstName>Brian</FirstName></Name><Gender>M</Gender><DateOfBirth>19580715</DateOfBirth><Address><AddressLine1>1009 Owens Rd</AddressLine1><City>Atlanta</City><State>GA</State><ZipCode>30033</ZipCode></Address><PhoneNumbers><Phone><Number>4049488483</Number><Qualifier>HP</Qualifier></Phone></PhoneNumbers></Patient><MedicationPrescribed><DrugDescription>DIBENZYLINE 10MG CAPSULE</DrugDescription><DrugCoded><ProductCode>00007353320</ProductCode><ProductCodeQualifier>ND</ProductCodeQualifier></DrugCoded><Quantity><Qualifier>EA</Qualifier><Value>1</Value></Quantity><Directions>Take one tablet by mouth two times per day</Directions><Refills><Qualifier>R</Qualifier><Quantity>3</Quantity></Refills><Substitutions>0</Substitutions><WrittenDate>20070620</WrittenDate><Note>This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface.This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface. This note is about drug as entered by provider. It is more than 210 char to test interface.</Note></MedicationPrescribed></NewRx></Body></Message>";

        /// <summary>
        /// Each control escape is written with all four hex digits because C# \x reads one to four
        /// hex digits greedily. For example, \x001C0 is the character 001C followed by 0, while
        /// \x1C0 would be read as the single character 01C0. The + between lines is joined by the
        /// compiler into one constant, so the line breaks add nothing to the text.
        /// </summary>
        public static string NewRxStatus =
            "UNA\x001C\x001D. \x001F\x001EUIB\x001DUNOA\x001C0\x001D\x001D0320300D8B1347189732E1237B39C560" +
            "\x001D\x001D\x001D10\x001CP\x001CRalsavan\x001D\x001C\x001CGalraNo\x001D20070906\x001C162730" +
            "\x001EUIH\x001DSCRIPT\x001C010\x001C000\x001CSTATUS\x001D\x001D\x001D\x001D20070906\x001C162730" +
            "\x001ESTS\x001D000\x001EUIT\x001D\x001D3\x001EUIZ\x001D\x001D1\x001E";

        public static string CancelRx = @"<?xml version='1.0' encoding='utf-16' standalone='yes'?><Message xmlns='http://www.surescripts.com/messaging'><Header><To>mailto:3312080.ncpdp@surescripts.com</To><From>mailto:AAAAA.spi@surescripts.com</From><MessageID>786f79507b824dec97382148a47d4d84</MessageID><SentTime>2007-11-16T12:49:39Z</SentTime></Header><Body><CancelRx><PrescriberOrderNumber>{{RxReference}}</PrescriberOrderNumber><Pharmacy><Identification><NCPDPID>3312080</NCPDPID><FileID>0b0342c2f89d429eb8c1169c284df7e2</FileID></Identification><StoreName>Refill Center</StoreName><Address><AddressLine1>2 NDC Plaza</AddressLine1><City>Atlanta</City><State>GA</State><ZipCode>30329</ZipCode></Address><PhoneNumbers><Phone><Number>4045551234</Number><Qualifier>TE</Qualifier></Phone><Phone><Number>4045551235</Number><Qualifier>FX</Qualifier></Phone></PhoneNumbers></Pharmacy><Prescriber><Identification><DEANumber>SC4030345</DEANumber><SPI>AAAAA</SPI><FileID>6aa0ca8fb8af4b3d87b0fdd5bf35f096</FileID></Identification><Name><LastName>Cook</LastName><FirstName>Charles</FirstName></Name><Address><AddressLine1>495 Horsham Rd</AddressLine1><City>Horsham</City><State>PA</State><ZipCode>19044</ZipCode></Address><Email>CCook@mail.example</Email><PhoneNumbers><Phone><Number>2156577010</Number><Qualifier>WP</Qualifier></Phone></PhoneNumbers></Prescriber><Patient><Identification><FileID>7a83c17a1b9c4a6c9dc1207c95538f48</FileID></Identification><Name><LastName>lastName</LastName><FirstName>Sandra</FirstName></Name><Gender>F</Gender><DateOfBirth>19761019</DateOfBirth><Address><AddressLine1>1009 Owens Rd</AddressLine1><City>Atlanta</City><State>GA</State><ZipCode>30033</ZipCode></Address><PhoneNumbers><Phone><Number>4049488483</Number><Qualifier>HP</Qualifier></Phone></PhoneNumbers></Patient><MedicationPrescribed><DrugDescription>TYLENOL 325MG TABLET</DrugDescription><Quantity><Qualifier>EA</Qualifier><Value>30</Value></Quantity><DaysSupply>84</DaysSupply><Directions>take 1 tablet (325MG)  by ORAL route  every 4 hours as needed</Directions><Refills><Qualifier>R</Qualifier><Quantity>PRN</Quantity></Refills><Substitutions>0</Substitutions><WrittenDate>20070907</WrittenDate></MedicationPrescribed></CancelRx></Body></Message>";

        /// <summary>
        /// Identical, character for character, to NewRxStatus. The two fields are independent, so a
        /// change meant for both has to be made in both places.
        /// </summary>
        public static string CancelRxStatus =
            "UNA\x001C\x001D. \x001F\x001EUIB\x001DUNOA\x001C0\x001D\x001D0320300D8B1347189732E1237B39C560" +
            "\x001D\x001D\x001D10\x001CP\x001CRalsavan\x001D\x001C\x001CGalraNo\x001D20070906\x001C162730" +
            "\x001EUIH\x001DSCRIPT\x001C010\x001C000\x001CSTATUS\x001D\x001D\x001D\x001D20070906\x001C162730" +
            "\x001ESTS\x001D000\x001EUIT\x001D\x001D3\x001EUIZ\x001D\x001D1\x001E";

        /// <summary>
        /// Same escape style and layout as the two status messages above, but several field values
        /// differ, including those in the UIT part.
        /// </summary>
        public static string DemographicsStatus =
            "UNA\x001C\x001D. \x001F\x001EUIB\x001DUNOA\x001C0\x001D\x001D5A71694749DB402882E5ED9448A092AD" +
            "\x001D\x001D\x001D1099743\x001CP\x001CRalsavan\x001D\x001C\x001CGalraNo\x001D20071004\x001C122708" +
            "\x001EUIH\x001DSCRIPT\x001C010\x001C000\x001CSTATUS\x001D\x001D\x001D\x001D20071004\x001C122708" +
            "\x001ESTS\x001D000\x001EUIT\x001D118\x001D3\x001EUIZ\x001D\x001D1\x001E";

        /// <summary>
        /// {{TRACEID}} appears twice, in the UIH part and in the UIT part, so a substitution has to
        /// replace both for the two to agree; string.Replace does replace every occurrence. The
        /// four-digit escapes matter most before text that starts with hex letters. For example,
        /// \x001CCIALIS written as \x1CCIALIS would turn 1CC into a single character and lose the
        /// first C of the drug name.
        /// </summary>
        public static string RxFill =
            "UNA\x001C\x001D. \x001F\x001EUIB\x001DUNOA\x001C0\x001D\x001DB18FD1A6335A4D0A97975F9CD860BCB5" +
            "\x001D\x001D\x001D1111111\x001CP\x001CRalsavan\x001D1962514471\x001CD\x001CGalraNo\x001D20071126" +
            "\x001C152546\x001EUIH\x001DSCRIPT\x001C010\x001C000\x001CRXFILL\x001D{{TRACEID}}\x001D1174948" +
            "\x001D\x001D20071126\x001C152546\x001ERES\x001DA\x001DAH\x001EPVD\x001DOT\x001D1962514471" +
            "\x001CZZ\x001FBA8636841\x001CDH\x001D\x001D\x001DSAMPLE\x001CJOHN\x001D\x001DTest Riverbend Health" +
            " Clinics\x001D100 Sample Street\x001CMiami\x001CFL\x001C33013\x001D(305)555-0100\x001CTE" +
            "\x001F3055550100\x001CWP\x001EPVD\x001DP2\x001D1081619\x001CD3\x001D\x001D\x001D\x001CMIS" +
            "\x001D\x001DMiami\x001D200 Sample Ave.\x001CMiami\x001CFL\x001C33135\x001D(305)555-0100" +
            "\x001CTE\x001F(305)555-0101\x001CFX\x001EPTT\x001D1\x001D19401101\x001DSAMPLE\x001CPETER" +
            "\x001DM\x001D1111111111\x001CSY\x001D300 Sample Ter\x001CMiami\x001CFL\x001C33125" +
            "\x001D3055550102\x001CHP\x001F29\x001CWP\x001EDRU\x001DD\x001CCIALIS 5MG TAB" +
            "\x001C00002446230\x001CND\x001C\x001C5\x001DEA\x001C30\x001C38\x001FEA\x001C210\x001C30" +
            "\x001D\x001C\x001C21030TAKE 1 TABLESPOON BY MOUTH FOUR TIMES DAILY\x001DLD\x001C20071116" +
            "\x001C102\x001FZDS\x001C30\x001C804\x001D0\x001EUIT\x001D{{TRACEID}}\x001D7\x001EUIZ\x001D\x001D1\x001E";

        /// <summary>
        /// Also carries {{TRACEID}} twice, in the UIH part and the UIT part. Some literals split a
        /// value mid-phrase, as in Riverbend and then Health Clinic, with the space at the start of
        /// the following literal. The joined string is therefore continuous even though a search of
        /// this source for the full phrase finds nothing.
        /// </summary>
        public static string RefReq =
            "UNA\x001C\x001D. \x001F\x001EUIB\x001DUNOA\x001C0\x001D\x001D289B924FB441488BA8E2A210BC8267C6" +
            "\x001D\x001D\x001D1099743\x001CP\x001CRalsavan\x001D1962514471\x001CD\x001CGalraNo\x001D20071005" +
            "\x001C154738\x001EUIH\x001DSCRIPT\x001C010\x001C000\x001CREFREQ\x001D{{TRACEID}}\x001D818389" +
            "\x001D\x001D20071005\x001C154738\x001EPVD\x001DOT\x001DSC4030345\x001CDH\x001D\x001D\x001DCook" +
            "\x001CCharles\x001D\x001D\x001D123 Street\x001CGARDEN GROVE\x001CCA\x001C92841\x001D714-555-0103" +
            "\x001CTE\x001EPVD\x001DP2\x001D1099743\x001CD3\x001D\x001D\x001DBrown\x001CRobert\x001D\x001DRiverbend" +
            " Health Clinic\x001D100 Sample St.\x001CMiami\x001CFL\x001C33165\x001D(305)555-0100\x001CTE" +
            "\x001F(305)555-0101\x001CFX\x001EPTT\x001D1\x001D19761019\x001DAbbott\x001CSandra\x001DF\x001D000000000012" +
            "\x001C94\x001F333333333\x001CSY\x001D1009 Owens Rd\x001CAtlanta\x001CGA\x001C30033\x001D4049488483" +
            "\x001CHP\x001EDRU\x001DR\x001CPILOCARPINE 4% SOL\x001C61314020615\x001CND\x001C\x001C4\x001DML" +
            "\x001C60\x001C38\x001D\x001CTAKE 2 TABLET (10MG) BY ORAL ROUTE EVERY DAY\x001CTAKE 2 TABLET (10MG)" +
            " BY ORAL ROUTE EVERY DAY\x001DLD\x001C20071005\x001C102\x001D0\x001DP\x001C0\x001EUIT\x001D" +
            "{{TRACEID}}\x001D6\x001EUIZ\x001D\x001D1\x001E";
    }
}
