/*
 * Defines the client wrappers that BatchBase collects: a base class holding an X12Item, and one
 * class per request or response kind. Each of these owns an instance of the same-named type from
 * GalraNo.RT.TransactionsObject, created in its constructor. Its Transaction property hides the
 * base property to expose that typed object, and BatchBase.Add reads it through that typed
 * property when filling its batch object.
 */
using System;
using GalraNo.RT.ErrorManager;
using GalraNo.RT.TransactionsObject;

namespace GalraNo.RT.Client {
    [Serializable]
    public class TransBase : iTransBase {
        /// <summary>
        /// Set only through the base Transaction property. The wrapper constructors leave it null,
        /// so reading Transaction through a TransBase reference yields this field, not the typed
        /// object.
        /// </summary>
        protected X12Item transaction;
        public TransBase() {
        }

        public virtual X12Item Transaction {
            get { return transaction; }
            set { transaction = value; }
        }
    }
    [Serializable]
    public class ClaimStatusRequest : TransBase {
        GalraNo.RT.TransactionsObject.ClaimStatusRequest myType;

        public ClaimStatusRequest() {
            myType = new GalraNo.RT.TransactionsObject.ClaimStatusRequest();
        }

        /// <summary>
        /// Get-only, so request wrappers keep the object made in their constructor for their
        /// lifetime. The response wrappers also allow replacing it.
        /// </summary>
        public GalraNo.RT.TransactionsObject.ClaimStatusRequest Transaction {
            get { return myType; }
        }
    }
    [Serializable]
    public class ClaimStatusResponse : TransBase {
        GalraNo.RT.TransactionsObject.ClaimStatusResponse myType;

        public ClaimStatusResponse() {
            myType = new GalraNo.RT.TransactionsObject.ClaimStatusResponse();
        }

        /// <summary>
        /// The setter lets a received response object replace the empty one made by the
        /// constructor.
        /// </summary>
        public GalraNo.RT.TransactionsObject.ClaimStatusResponse Transaction {
            get { return myType; }
            set { myType = value; }
        }
    }

    [Serializable]
    public class EligibilityRequest : TransBase {
        GalraNo.RT.TransactionsObject.EligibilityRequest myType;

        public EligibilityRequest() {
            myType = new GalraNo.RT.TransactionsObject.EligibilityRequest();
        }

        public GalraNo.RT.TransactionsObject.EligibilityRequest Transaction {
            get { return myType; }
        }
    }
    /// <summary>
    /// Eligibility and Benefit Information
    /// </summary>
    [Serializable]
    public class EligibilityResponse : TransBase {
        GalraNo.RT.TransactionsObject.EligibilityResponse myType;

        public EligibilityResponse() {
            myType = new GalraNo.RT.TransactionsObject.EligibilityResponse();
        }

        public GalraNo.RT.TransactionsObject.EligibilityResponse Transaction {
            get { return myType; }
            set { myType = value; }
        }
    }

    [Serializable]
    public class NewReferralRequest : TransBase {
        GalraNo.RT.TransactionsObject.NewReferralRequest myType;

        public NewReferralRequest() {
            myType = new GalraNo.RT.TransactionsObject.NewReferralRequest();
        }

        public GalraNo.RT.TransactionsObject.NewReferralRequest Transaction {
            get { return myType; }
        }
    }

    [Serializable]
    public class NewReferralResponse : TransBase {
        GalraNo.RT.TransactionsObject.NewReferralResponse myType;

        public NewReferralResponse() {
            myType = new GalraNo.RT.TransactionsObject.NewReferralResponse();
        }

        public GalraNo.RT.TransactionsObject.NewReferralResponse Transaction {
            get { return myType; }
            set { myType = value; }
        }
    }
}
