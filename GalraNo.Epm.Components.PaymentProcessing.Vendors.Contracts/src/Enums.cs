/*
 * Defines the value sets the vendor payment contracts use for entry method, account type, market
 * segment, status, card type, transaction type, payment method, validation result and vendor.
 * Several enums give one number two or more names, so a stored integer keeps its meaning whichever
 * name the caller writes. For such a value, Enum.ToString may print any of its names. Members
 * without an explicit value are numbered by position, so inserting one shifts every later value.
 */
namespace GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
{
    public enum CardEntryMethod
    {
        SwipedWithSigniture = 0,
        SwipedNoSigniture = 1,
        ManuallyEnteredWithSignature = 2,
        ManuallyEntered = 3,
        Internet = 4,
        Mail = 5,
        Fax = 6,
        // Another version's names (178 PaymentProcessing): a card swiped (no signature taken) or typed in.
        mmSwiped = SwipedNoSigniture,
        mmKeyed = ManuallyEntered
    }

    /// <summary>
    /// None is 2, not 0, so an unset CheckType property reads as Checking rather than None.
    /// </summary>
    public enum CheckType
    {
        Checking,
        Savings,
        None,
        // Another version's name (178 PaymentProcessing): a personal check, drawn on a checking account.
        mmPersonalLabel = Checking
    }

    public enum CreditCardMarketSegment
    {
        Retail = 0,
        MOTO = 1,
        ECOM = 2
    }

    public enum ECheckMarketSegment
    {
        WebTel = 0,
        POP = 1,
        ARC = 2
    }

    public enum PaymentStatus
    {
        New = 0,
        Pending = 1,
        Paid = 2,
        Error = 3
    }

    /// <summary>
    /// Numbered 0 to 4 in order, so a default value is mmDenied and mmNone is 4.
    /// </summary>
    public enum ETACHStatusCodes
    {
        mmDenied, mmApproved, mmTimeout, mmCancel, mmNone
    }

    /// <summary>
    /// Implicit numbering runs from mmSettled at 0 to MessageVendorValidationDeclineErrorCode at
    /// 14, so a default value reads as mmSettled.
    /// </summary>
    public enum ETCCStatusCodes
    {
        mmSettled, mmAuthorized, mmDeclined, mmVoided, mmCanceled, mmQued, mmUnkown, mmNotAuth, mmDenied, mmApproved, mmCaptured, mmSettledError, mmSaveOnFile, mmNone,
        MessageVendorValidationDeclineErrorCode
    }

    /// <summary>
    /// Numbering starts at mmVisa = 1 and ends at mmNone = 5. Because 0 has no name, a default
    /// value prints as "0" and equals neither mmNone nor Unknown.
    /// </summary>
    public enum ETCardType
    {
        mmVisa = 1, mmMasterCard, mmAmericanExpress, mmDiscover, mmNone,
        Visa = mmVisa, Mastercard = mmMasterCard, AMEX = mmAmericanExpress, Discover = mmDiscover, Unknown = mmNone
    }

    public enum ETranType
    {
        mmSale = 0, mmVoid, mmCredit, mmNone
    }

    public enum PaymentException
    {
        NoException = 0,
        SecurityCodeException = 1,
        AddressException = 2
    }
    
    /// <summary>
    /// mmCreditCard is 0, so it can be detected only by equality, and HasFlag(mmCreditCard) is true
    /// for every value. mmNone (3) equals mmDebitCard | mmETCheck, so that combination reads as
    /// mmNone.
    /// </summary>
    [System.Flags]
    public enum PaymentMethod
    {
        mmCreditCard = 0x00,
        mmDebitCard = 0x01,
        mmETCheck = 0x02,
        mmNone = 0x03,
        P2PCheck = mmETCheck,
        IVR = 0x04
    }

    public enum ValidationErrorCodes
    {
        mmNone = 0, mmInvalidAddress, mmInvalidCardEntryMethod, mmInvalidAmount, mmInvalidZip, mmInvalidCountry, mmInvalidState, mmInvalidCity, mmInvalidMerchantID, mmInvalidStoreID, mmInvalidTerminalID, mmInvalidAccountType, mmInvalidPatientName, mmInvalidPatientID, mmInvalidExpiration, mmInvalidTrackData, mmInvalidCardNbr, mmInvalidRoutingNbr, mmInvalidAcctNbr, mmNoResponsefromVendor, mmInvalidRefID, mmInvalidRegKey, mmInvalidPayMethod, mmAuthenticationFail, mmNoOrigVendorTransID, mmNotOrigVendor, mmInvalidAcctHolderFirstName, mmInvalidAcctHolderLastName,
        BadCC = mmInvalidCardNbr, InvalidECheckRoutingNumber = mmInvalidRoutingNbr,
        // Another version's names (178 PaymentProcessing) for the same codes, and a code of its own:
        // no answer when the gateway's connection is checked.
        None = mmNone, InvalidAccountType = mmInvalidAccountType, InvalidAccountNumber = mmInvalidAcctNbr, InvalidAddress = mmInvalidAddress, InvalidAmount = mmInvalidAmount, InvalidCardEntryMethod = mmInvalidCardEntryMethod, InvalidCardNumber = mmInvalidCardNbr, InvalidCity = mmInvalidCity, InvalidCountry = mmInvalidCountry, InvalidExpirationDate = mmInvalidExpiration, InvalidMerchantID = mmInvalidMerchantID, InvalidPatientID = mmInvalidPatientID, InvalidPatientName = mmInvalidPatientName, InvalidRoutingNumber = mmInvalidRoutingNbr, InvalidState = mmInvalidState, InvalidStoreID = mmInvalidStoreID, InvalidTerminalID = mmInvalidTerminalID, InvalidTrackData = mmInvalidTrackData, InvalidZipCode = mmInvalidZip, InvalidRefID = mmInvalidRefID, InvalidRegKey = mmInvalidRegKey, InvalidPayMethod = mmInvalidPayMethod, NoVendorResponse = mmNoResponsefromVendor, NotOriginalVendor = mmNotOrigVendor, InvalidFirstName = mmInvalidAcctHolderFirstName, InvalidLastName = mmInvalidAcctHolderLastName, InvalidVendorIDNbr = mmNoOrigVendorTransID,
        /// <summary>
        /// This evaluates to 28, one past mmInvalidAcctHolderLastName (27). A new implicit code
        /// appended after that member would also get 28 and share NoConnectivity's value.
        /// </summary>
        NoConnectivity = mmInvalidAcctHolderLastName + 1
    }

    public enum VendorType
    {
        None,
        Instamed,
        Transfirst,
        TransFirst = Transfirst,
        // Another version's name (178 PaymentProcessing).
        mmTransFirst = Transfirst
    }
}
