using System;
using System.Configuration;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using System.Net;
using System.Net.Security;


namespace GalraNo.PatientPortal.Common
{
    public static class Utility
    {
        /// <summary>
        /// This method returns the hashed passwrod value of password passed as parameter
        /// </summary>
        /// <param name="pwd">Actual password to be hash</param>
        /// <returns>hashed password</returns>
        public static String GetHashedPwd(String pwd)
        {
            //it will return null incase parameter is null or white space
            if (String.IsNullOrEmpty(pwd))
                return null;

            System.Security.Cryptography.SHA1 hash = new System.Security.Cryptography.SHA1CryptoServiceProvider();
            byte[] data = ConvertStringToByteArray(pwd);

            // Hash the data
            byte[] hashData = hash.ComputeHash(data);
            pwd = ConvertByteArrayToHex(hashData);

            return pwd;
        }

        /// <summary>
        /// This static helper method returns the hashed string of Byte Array Parameter passed as parameter
        /// </summary>
        /// <param name="byteArray">Byte Array Parameter</param>
        /// <returns>Hash String</returns>
        private static String ConvertByteArrayToHex(Byte[] byteArray)
        {
            String result = "";
            //traverse through byte array
            string currentByte = "";
            for (int i = 0; i < byteArray.Length; i++)
            {
                currentByte = byteArray[i].ToString("X");
                if (currentByte == "7E")
                {
                    currentByte = "0A";
                }
                result += currentByte;
            }
            return result;
        }

        /// <summary>
        /// private hepler method to convert string to byte arry to be passwd for hash generation
        /// </summary>
        /// <param name="datastring">string to be converta to byte array</param>
        /// <returns>Byte Array</returns>
        private static Byte[] ConvertStringToByteArray(String datastring)
        {
            System.Text.ASCIIEncoding encoding = new System.Text.ASCIIEncoding();
            return encoding.GetBytes(datastring);
        }

        public static string GetConfigValue(string key)
        {
            try
            {
                // this return value should always be handle by caller 
                return Convert.ToString(System.Configuration.ConfigurationManager.AppSettings[key]).Trim();
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Parses the already weakly typed value to it strongly type corresponding to property
        /// </summary>
        /// <param name="value">Weakly typed parameter to be parsed</param>
        /// <param name="parseAs">Type to which this weakly typed value to be converted to</param>
        /// <returns></returns>
        public static object Parse(string value, Type parseAs)
        {
            bool nullable = parseAs.IsGenericType && parseAs.GetGenericTypeDefinition() == typeof(Nullable<>);

            if (nullable)
            {
                parseAs = parseAs.GetGenericArguments()[0];
            }

            if (parseAs == typeof(string))
            {
                return value;
            }
            else if (string.IsNullOrEmpty(value))
            {
                if (nullable)
                {
                    return null;
                }
                else if (typeof(ValueType).IsAssignableFrom(parseAs))
                {
                    return Activator.CreateInstance(parseAs);
                }
                else
                {
                    return null;
                }
            }
            else if (parseAs == typeof(int))
            {
                return int.Parse(value);
            }
            else if (parseAs == typeof(short))
            {
                return short.Parse(value);
            }
            else if (parseAs == typeof(double))
            {
                return double.Parse(value);
            }
            else if (parseAs == typeof(float))
            {
                return float.Parse(value);
            }
            else if (parseAs == typeof(Guid))
            {
                return Guid.Parse(value);
            }
            else if (parseAs == typeof(byte[]))
            {
                return Convert.FromBase64String(value);
            }
            else if (parseAs == typeof(bool))
            {
                return bool.Parse(value);
            }

            try
            {
                return Convert.ChangeType(value, parseAs);
            }
            catch (Exception)
            {
                var m = parseAs.GetMethod("Parse", new Type[] { typeof(string) });
                if (m != null && m.IsStatic)
                {
                    try
                    {
                        return m.Invoke(null, new[] { value });
                    }
                    catch (System.Reflection.TargetInvocationException err)
                    {
                        throw err.InnerException;
                    }
                }
                var val = string.Empty;
                if (!string.IsNullOrEmpty(value))
                {
                    val = (value.Length > 20) ? value.Substring(0, 20) : value;
                }
                throw new FormatException(
                    string.Format("Cannot convert value '{0}' to type '{1}'", val, parseAs.Name));
            }
        }

        /// <summary>
        /// IsValidCreditCardNumber: Returns true if sCreditCardNumber is a valid AcceptedPaymentMethods number.
        /// </summary>
        /// <param name="sCreditCardNumber">Credit Card Number</param>
        /// <param name="ePaymentMethod">Firm configured credit card</param>
        /// <returns>Flag indicating that credit card is valid</returns>
        public static bool IsValidCreditCardNumber(String sCreditCardNumber,AcceptedPaymentMethods ePaymentMethod)
        {
            if (string.IsNullOrEmpty(sCreditCardNumber))
                return false;

            if (ePaymentMethod != GetCreditCardType(sCreditCardNumber))
                return false;

            int i;
            System.Text.StringBuilder sValidChars = new System.Text.StringBuilder();
            for (i = 0; i < sCreditCardNumber.Length; i++)
            {
                if ("0123456789".IndexOf(sCreditCardNumber.Substring(i, 1)) >= 0)
                    sValidChars.Append(sCreditCardNumber.Substring(i, 1));
            }

            if (sValidChars.Length < 13 || sValidChars.Length > 16)
                return false;

            for (i = (sValidChars.Length + 1); i <= 16; i++)
            {
                sValidChars.Insert(0,"0");
            }

            int iCheckSum = 0, iDigit, iNextDigit, iMultiplication;
            string v_sValidatedCreditCard = sValidChars.ToString();

            for (i = 1; i <= 16; i++)
            {
                iMultiplication = 1 + (i % 2);
                iDigit = Int32.Parse(v_sValidatedCreditCard.Substring(i - 1, 1));
                iNextDigit = iDigit * iMultiplication;
                if (iNextDigit > 9)
                {
                    iNextDigit -= 9;
                }
                iCheckSum += iNextDigit;
            }

            return ((iCheckSum % 10) == 0);
        }

        /// <summary>
        /// This method return the card type iss number specific card type
        /// </summary>
        /// <param name="sCreditCardNumber"></param>
        /// <returns></returns>
        public static AcceptedPaymentMethods GetCreditCardType(String sCreditCardNumber)
        {
            AcceptedPaymentMethods paymentMethods = AcceptedPaymentMethods.None;
            //MasterCard uses numbers in the range 51-55
            if (Convert.ToInt32(sCreditCardNumber.Substring(0,2)) >= 51 && Convert.ToInt32(sCreditCardNumber.Substring(0,2)) <= 55)
            {
                paymentMethods = AcceptedPaymentMethods.MasterCard;
            }
            else if (Convert.ToString(sCreditCardNumber.Substring(0,1)) == "4")//Visa uses 4 as the first character
            {
                paymentMethods = AcceptedPaymentMethods.Visa;
            }
            else if (Convert.ToString(sCreditCardNumber.Substring(0,2)) == "34" || Convert.ToString(sCreditCardNumber.Substring(0,2)) == "37")//American Express uses 34 and 37 as the first two digits
            {
                paymentMethods = AcceptedPaymentMethods.AmericanExpress;
            }
            else if (Convert.ToString(sCreditCardNumber.Substring(0, 4)) == "6011")//Discover uses 6011 as the first four digits
            {
                paymentMethods = AcceptedPaymentMethods.Discover;
            }

            return paymentMethods;
        }


        /// <summary>
        /// MaskCreditCardNumber: Masks most of a credit card number so that useful info can be displayed (to a patient, for example)
        ///     without compromising the card number's security. Requires that the number has first been validated.
        /// </summary>
        /// <param name="sCreditCardNumber">Credit Card Number</param>
        /// <returns>Maked Credit Card Number</returns>
        public static string MaskCreditCardNumber(string sCreditCardNumber)
        {
            int nLength;
            string sLastFourDigits;

            if (string.IsNullOrEmpty(sCreditCardNumber) || sCreditCardNumber.Length < 4)
                return string.Empty;

            nLength = sCreditCardNumber.Length;
            sLastFourDigits = sCreditCardNumber.Substring(nLength - 4, 4);
            if (nLength == 16)
            {
                return "XXXX-XXXX-XXXX-" + sLastFourDigits;
            }
            else
            {
                return "XXXX-XXXXXX-X" + sLastFourDigits;
            }
        }

        /// <summary>
        /// MaskCVV2: Masks the CVV2 for display to a patient.  Requires that the number has first been validated.
        /// </summary>
        /// <param name="CVV2">CVV2 value</param>
        /// <returns>Masked CVV2 value</returns>
        public static string MaskCVV2(string CVV2)
        {
            if (string.IsNullOrEmpty(CVV2) || CVV2.Length < 3)
                return string.Empty;

            if (CVV2.Length == 4)
            {
                return "XXXX";
            }
            else
            {
                return "XXX";
            }
        }

        /// <summary>
        /// Returns the text in the currency format
        /// </summary>
        /// <param name="sText"></param>
        /// <returns></returns>
        public static string ToCurrency(string sText, string formatCurrency)
        {
            if (string.IsNullOrEmpty(formatCurrency)) formatCurrency = "${0:#,0.00}";
            string LocalCurrencySymbol = formatCurrency.Substring(0, formatCurrency.IndexOf("{"));

            string returnValue = string.Format(formatCurrency, 0);
            if (!string.IsNullOrEmpty(sText))
            {
                string val = sText.Replace(LocalCurrencySymbol, string.Empty).Replace(",", string.Empty).Replace(" ", string.Empty);
                returnValue = string.Format(formatCurrency, string.IsNullOrEmpty(val) ? 0 : Convert.ToDouble(val));
            }
            return returnValue; 
        }

        /// <summary>
        /// Checks the string and if any uppercase characters are next to lowercase letters it will add a space for each occurrence.
        /// </summary>
        /// <param name="szField"></param>
        /// <returns></returns>
        public static string GetSpacedPrompt(string szField)
        {
            string strNew = string.Empty;
            string str1 = string.Empty;
            string str2 = string.Empty;

            int Len = szField.Length;

            if (Len > 0)
            {
                for (int i = 0; i < Len; i++)
                {
                    if (i + 1 < Len)
                    {
                        str1 = Convert.ToString(szField[i]);
                        str2 = Convert.ToString(szField[i + 1]);

                        if (str1 == str1.ToUpper() && str2 != str2.ToUpper())
                        {
                            if (strNew.Length > 0)
                            {
                                strNew += " ";
                            }
                        }
                    }

                    strNew += szField[i];
                }
            }

            return strNew;
        }
        /// <summary>
        /// Converts the object to its xml representation
        /// </summary>
        /// <param name="obj">object to be serialized as Xml sting</param>
        /// <returns>Xml string</returns>
        public static String ToXml(object obj)
        {
            string msg = "";

            //create memory stream & serialize in xml representation
            MemoryStream memoryStream = new MemoryStream();
            Utility.ToXml(obj, memoryStream);

            //move pointer to starting postion
            memoryStream.Position = 0;

            //read raw data from memory stream
            TextReader textReader = new StreamReader(memoryStream, true);
            msg = textReader.ReadToEnd();

            //strip out non printable characters
            msg = Utility.StripOutNonPrintable(msg);

            return msg;
        }

        /// <summary>
        /// Helper method to serialize object to Xml format
        /// </summary>
        /// <param name="instance">instance of object to be serialized</param>
        /// <param name="data">stream containing Xml format of object</param>
        public static void ToXml(object instance, Stream data)
        {
            XmlSerializer ser = new XmlSerializer(instance.GetType());

            XmlWriterSettings xmlSettings = new XmlWriterSettings();
            xmlSettings.Indent = false;
            xmlSettings.CheckCharacters = false;
            xmlSettings.NewLineHandling = NewLineHandling.Entitize;
            xmlSettings.Encoding = System.Text.Encoding.UTF8;
            xmlSettings.OmitXmlDeclaration = true;

            XmlWriter writer = XmlWriter.Create(data, xmlSettings);
            ser.Serialize(writer, instance);
        }

        /// <summary>
        /// Tidys up Xml string data passed by removing any non-prinatable characters
        /// </summary>
        /// <param name="data">String data to be clean up</param>
        /// <returns>String data</returns>
        public static string StripOutNonPrintable(string data)
        {
            string strippedMsg = "";
            StringBuilder cleanString = new StringBuilder();

            if (data == null || data.Length == 0)
                return data;

            byte[] mystring = System.Text.Encoding.ASCII.GetBytes(data);
            try
            {
                foreach (byte b in mystring)
                    if ((b >= 32 && b <= 126) || b == 13 || b == 10 || b == 9)
                        cleanString.Append((char)b);

                strippedMsg = cleanString.ToString();
            }
            catch (Exception)
            {
                strippedMsg = data;
            }

            return strippedMsg;
        }

        /// <summary>
        /// Sets the certificate policy.
        /// </summary>
        public static void SetCertificatePolicy()
        {
            ServicePointManager.ServerCertificateValidationCallback += RemoteCertificateValidate;
        }

        /// <summary>
        /// Remote certificate validation
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="cert">X509Certificate </param>
        /// <param name="chain">X509Chain</param>
        /// <param name="error">System.net.Scurity.SslPolicyErrors</param>
        /// <returns></returns>
        private static bool RemoteCertificateValidate(object sender, X509Certificate cert, X509Chain chain, System.Net.Security.SslPolicyErrors error)
        {
            // accept only certificates without policy errors
            return error == SslPolicyErrors.None;
        }
        public static string MaxIncorrectLoginAttempt
        {
            get
            {
                return Convert.ToString(ConfigurationManager.AppSettings["MaxIncorrectLoginAttempt"]);
            }
        }

        public static string FormatPhoneNumber(string phoneNumber)
        {
            string retVal = string.Empty;
            string origString = string.Empty;
            string testChar = string.Empty;

            string strValue = phoneNumber.ToUpper();

            for (int i = 0; i < strValue.Length; i++)
            {
                testChar = strValue.Substring(i, 1);
                if (('0' <= Convert.ToChar(testChar) && Convert.ToChar(testChar) <= '9'))
                    origString = origString + testChar;
                else if (('A' <= Convert.ToChar(testChar) && Convert.ToChar(testChar) <= 'Z'))
                    origString = origString + testChar;
            }

            strValue = origString;

            if (strValue.Length == 11 && strValue.Substring(0, 1) == "1")
                strValue = strValue.Substring(1);

            if (strValue.Length == 7)
                retVal = strValue.Substring(0, 3) + "-" + strValue.Substring(3, 4);
            else if (strValue.Length == 10)
                retVal = "(" + strValue.Substring(0, 3) + ") " + strValue.Substring(3, 3) + "-" + strValue.Substring(6, 4);
            else
                retVal = strValue;

            return retVal;
        }

        /// <summary>
        /// Returns the string value as encoded by the authorize.net as response from transaction
        /// </summary>
        /// <param name="data"></param>
        /// <returns></returns>
        public static string ConvertByteArrayToString(byte[] data)
        {
            if (data == null)
                return string.Empty;
            UTF8Encoding enc = new UTF8Encoding();
            return enc.GetString(data);
        }


        /// <summary>
        /// Reactify the Encoding error which occurs while passing the text from .NET to Java and viceversa
        /// </summary>
        /// <param name="encodedString"></param>
        /// <returns></returns>
        public static string RectifyEncodingError(this string encodedString)
        {
            if (string.IsNullOrEmpty(encodedString))
                return string.Empty;

            while (encodedString.Contains("&amp;amp;"))
                encodedString = encodedString.Replace("&amp;amp;", "&amp;");

            while (encodedString.Contains("&amp;gt;"))
                encodedString = encodedString.Replace("&amp;gt;", "&gt;");

            while (encodedString.Contains("&amp;lt;"))
                encodedString = encodedString.Replace("&amp;lt;", "&lt;");
            
            while(encodedString.Contains("&#39;"))
                encodedString = encodedString.Replace("&#39;", "&amp;");

            while (encodedString.Contains("&amp;#39;"))
                encodedString = encodedString.Replace("&amp;#39;", "&#39;");

            return encodedString;
        }

    }
}
