namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Engine
{
    using System;
    using System.Linq;
    using System.IO;
    using System.Xml;
    using GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts;
    using GalraNo.Epm.Components.PaymentProcessing.Vendors.DataAccess;

    /// <summary>
    /// The VendorEngine class is used to format the vendor request, send the request, 
    /// and capture the response.  The Vendor assemblies will be loaded and the 
    /// interface property will be set equal to the instance of the Vendor assembly.
    /// </summary>
    public class VendorEngine : IVendorEngine
    {
        /// <summary>
        /// The loaded vendor engine.
        /// </summary>
        private IVendorEngine m_IVendorEngine;

        /// <summary>
        /// Gets the Vendor instance.
        /// </summary>
        /// <value>The Vendor Instance.</value>
        public IVendorEngine LoadedVendorEngine
        {
            get
            {
                return m_IVendorEngine;
            }
        }

        /// <summary>
        /// Initializes a new instance of the VendorEngine class.
        /// </summary>
        /// <param name="vendType">The type of vendor being used</param>
        public VendorEngine(VendorType vendType, string localdirectory)
        {
            // determine the assembly to be loaded
            string vendorPath = this.GetVendorAssemblyName(vendType, localdirectory);
            var vendor = new Vendor(vendorPath);
            // The engine is kept per instance, so each VendorEngine uses the plug-in for its own
            // vendor type.
            m_IVendorEngine = vendor.GetIVendorEngineInstance();
        }

        /// <summary>
        /// Retrieves the path and assemlby location from the vendor's xml file
        /// </summary>
        /// <param name="vendorProcessor">The vendor processor for the payment.</param>
        /// <returns>The path and assembly</returns>
        private string GetVendorAssemblyName(VendorType vendorProcessor, string localdirectory)
        {
            // This changes the working directory for the whole process, not just this call, and
            // the relative XML file name and the later assembly search both depend on it.
            Directory.SetCurrentDirectory(localdirectory);
            string vendorPath;
            string sVendPathXml;
            // Any vendor type other than TransFirst falls back to the Instamed settings file.
            if (vendorProcessor == VendorType.TransFirst)
            {
                sVendPathXml = "TransFirst.xml";
            }
            else
            {
                sVendPathXml = "Instamed.xml";
            }

            // FileMode.Open throws when the settings file is absent from the local directory.
            FileStream fsVendPath = new FileStream(sVendPathXml, FileMode.Open);
            using (XmlReader vendorReader = XmlReader.Create(fsVendPath)) 
            {
                while (vendorReader.Read())
                {
                    if (vendorReader.NodeType == XmlNodeType.Element)
                    {
                        switch (vendorReader.LocalName)
                        {
                            // Only the first filePath element is used; later ones are ignored.
                            case "filePath":
                                vendorPath = vendorReader.ReadString();
                                fsVendPath.Close();
                                return vendorPath;
                        }
                    }
                }
            }

            fsVendPath.Close();
            // An empty name with no filePath element makes the Vendor constructor throw.
            return string.Empty;
        }
        
        /// <summary>
        /// SubmitPayment
        /// </summary>
        /// <param name="payment"></param>
        /// <returns></returns>
        public IVendorSubmitPaymentResponse SubmitPayment(IVendorPayment payment)
        {
            bool validPayment = false;

            switch (payment.PaymentMethod)
            {
                case PaymentMethod.P2PCheck:
                    validPayment = ValidateECheck(payment);
                    break;
                // IVR payments skip validation and are passed to the plug-in.
                case PaymentMethod.IVR:
                    validPayment = true;
                    break;
                default:
                    validPayment = ValidateCC(payment);
                    break;
            }

            // check for the result of validation
            if (!validPayment)
            {
                // The status is the numeric value of the decline code as a string, e.g. "5" rather
                // than the enum name.
                IVendorSubmitPaymentResponse response = new VendorSubmitPaymentResponse
                {
                    Status = Enum.Format(typeof(ETCCStatusCodes), ETCCStatusCodes.MessageVendorValidationDeclineErrorCode, "d"),
                    ValidationErrorCode = payment.ValidationErrorCode
                };

                return response;
            }

            return m_IVendorEngine.SubmitPayment(payment);
        }

        /// <summary>
        /// SubmitCredit
        /// </summary>
        /// <param name="creditPayment"></param>
        /// <returns></returns>
        public IVendorCreditResponse SubmitCredit(IVendorCredit creditPayment)
        {
            bool validPayment = true;

            // IVR credits likewise skip validation and are passed to the plug-in.
            if (creditPayment.PaymentMethod != PaymentMethod.IVR)
            {
                validPayment = ValidateCC(creditPayment);
            }

            // check for the result of validation
            if (!validPayment)
            {
                IVendorCreditResponse response = new VendorCreditResponse
                {
                    Status = Enum.Format(typeof(ETCCStatusCodes), ETCCStatusCodes.MessageVendorValidationDeclineErrorCode, "d"),
                    ValidationErrorCode = creditPayment.ValidationErrorCode
                };

                return response;
            }

            return m_IVendorEngine.SubmitCredit(creditPayment);
        }

        /// <summary>
        /// SubmitVoid
        /// </summary>
        /// <param name="voidPayment"></param>
        /// <returns></returns>
        public IVendorSubmitVoidResponse SubmitVoid(IVendorVoid voidPayment)
        {
            // Voids are passed straight through with no validation.
            return m_IVendorEngine.SubmitVoid(voidPayment);
        }

        #region Private methods

        /// <summary>
        /// Returns the Card Type.
        /// </summary>
        /// <param name="sCardNbr"></param>
        /// <returns></returns>
        private ETCardType GetCardType(string sCardNbr)
        {
            //Assume an unknown card
            ETCardType cardType = ETCardType.Unknown;
            // Convert.ToInt32 throws on an empty string or a non-digit first character; length
            // alone decides between a known type and Unknown.
            switch (Convert.ToInt32(sCardNbr.Substring(0, 1)))
            {
                case 4:
                    if (sCardNbr.Length == 16)
                    {
                        cardType = ETCardType.Visa;
                    }
                    break;
                case 5:
                    if (sCardNbr.Length == 16)
                    {
                        cardType = ETCardType.Mastercard;
                    }
                    break;
                case 3:
                    if (sCardNbr.Length == 15)
                    {
                        cardType = ETCardType.AMEX;
                    }
                    break;
                case 6:
                    if (sCardNbr.Length == 16)
                    {
                        cardType = ETCardType.Discover;
                    }
                    break;
                default:
                    cardType = ETCardType.Unknown;
                    break;
            }

            return cardType;
        }

        private static bool ValidateCC(IVendorPayment payment)
        {
            // The exact runtime type is compared, so subclasses of VendorCreditPayment are still
            // checked.
            if (payment.GetType() != typeof(VendorCreditPayment))
            {
                if (string.IsNullOrEmpty(payment.CardNumber))
                {
                    payment.ValidationErrorCode = ValidationErrorCodes.BadCC;
                    return false;
                }
                // A non-digit, e.g. a space or dash, is declined before the Luhn check parses digits.
                if (!IsNumber(payment.CardNumber) || !ValidateCCLuhnAlgorithm(payment.CardNumber))
                {
                    payment.ValidationErrorCode = ValidationErrorCodes.BadCC;
                    return false;
                }
            }

            return true;
        }

        private static bool ValidateECheck(IVendorPayment payment)
        {
            if (!string.IsNullOrEmpty(payment.ECheckRoutingNumber))
            {
                // A non-numeric or bad-checksum routing number is declined without setting
                // ValidationErrorCode, so the response carries whatever code was already on the
                // payment.
                if (!IsNumber(payment.ECheckRoutingNumber) || !ValidateABACheckSumAlgorithm(payment.ECheckRoutingNumber))
                {
                    return false;
                }
            }
            else
            {
                payment.ValidationErrorCode = ValidationErrorCodes.InvalidECheckRoutingNumber;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Check to make sure string contains only digits
        /// </summary>
        /// <param name="stringToTest">String to test for digits</param>
        /// <returns>True/False</returns>
        private static bool IsNumber(string stringToTest)
        {
            // An empty string yields true, since All is vacuously true.
            return stringToTest.ToCharArray().All(character => char.IsDigit(character));
        }

        /// <summary>
        /// Supporting method to validate a credit card's checksum. This exists because credit card numbers
        /// are not truly randomly generated.
        /// </summary>
        /// <param name="cardNumber">String to validate</param>
        /// <returns>True/False</returns>
        private static bool ValidateCCLuhnAlgorithm(string cardNumber)
        {
            int checksum = 0;
            bool doubleNumber = false;
            int currentNumber;
            // Digits are walked from the right, and every second one is doubled starting with the
            // second from the right.
            foreach (char character in cardNumber.ToCharArray().Reverse())
            {
                currentNumber = int.Parse(character.ToString());

                if (doubleNumber)
                {
                    currentNumber *= 2;
                    if (currentNumber > 9)
                    {
                        // Subtracting 9 equals summing the two digits of the doubled value, e.g.
                        // 7*2=14 becomes 5.
                        currentNumber -= 9;
                    }
                }

                checksum += currentNumber;
                doubleNumber = !doubleNumber;
            }
            // Example: "79927398713" sums to 70, which passes.
            return (checksum % 10) == 0;
        }

        private static bool ValidateCCExpirationDate(DateTime expirationDate)
        {
            return expirationDate >= DateTime.Now;
        }

        /// <summary>
        /// Validates the checksum of an ABA routing number.
        /// </summary>
        /// <param name="routingNumber"></param>
        /// <returns></returns>
        private static bool ValidateABACheckSumAlgorithm(string routingNumber)
        {
            int checksum = 0;

            // Any length other than nine fails: longer hits the default case and shorter is
            // rejected by the length check; a length-9 all-zero number is
            // rejected by the nonzero check.
            for (int i = 1; i <= routingNumber.Length; i++)
            {
                switch (i)
                {
                    case 1:
                        // Position 1 assigns rather than adds, starting the weighted sum 3,7,1
                        // repeating.
                        checksum = int.Parse(routingNumber.Substring(i - 1, 1)) * 3;
                        break;
                    case 4:
                    case 7:
                        checksum += int.Parse(routingNumber.Substring(i - 1, 1)) * 3;
                        break;
                    case 2:
                    case 5:
                    case 8:
                        checksum += int.Parse(routingNumber.Substring(i - 1, 1)) * 7;
                        break;
                    case 3:
                    case 6:
                    case 9:
                        checksum += int.Parse(routingNumber.Substring(i - 1, 1));
                        break;
                    default:
                        return false;
                }
            }

            // Example: "011000015" gives 0+7+1+0+0+0+0+7+5 = 20, which passes.
            return routingNumber.Length == 9 && checksum != 0 && ((checksum % 10) == 0);
        }

        #endregion
    }
}
