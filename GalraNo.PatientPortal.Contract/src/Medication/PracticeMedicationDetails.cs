/*
 * Bundles arrays of practice, person, pharmacy, medication, renewal reason, routing node and state
 * records into one data contract so they travel together in a single message. Each property simply
 * stores and returns its array reference, so an unset array stays null and callers must check
 * before iterating.
 */
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract;
namespace GalraNo.PatientPortal.Contract.Medication
{
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
        public class PracticeMedicationDetails    
        {
            #region Private Member Vairables
            ExtensionDataObject _extensionData;
            /// <summary>
            /// Arrays are not copied on get or set, so changes a caller makes to a returned array
            /// show in this object.
            /// </summary>
            MasterData.Practice[] _practices;
            Account.Person[] _person;
            MasterData.Pharmacy[] _pharmacies;
            MedicationDetail[] _medicationDetails;
            MedicationRenewalReason[] _practiceReasons;
            RoutingRule.RoutingNode[] _routingNodes;
            MasterData.State[] _pharmState;
            #endregion 
            #region Pubilc Properties
            /// <summary>
            /// ExtensionData has no DataMember attribute, so the serializer does not write it as a
            /// contract member.
            /// </summary>
            public ExtensionDataObject ExtensionData
            {
                get { return _extensionData; }
                set { _extensionData = value; }
            }
            [DataMember]
            public MasterData.Practice[] Practices
            {
                get { return _practices; }
                set { _practices = value; }
            }

            /// <summary>
            /// This property is marked as a DataMember, so it is serialized and reaches the receiving side.
            /// </summary>
            [DataMember]
            public Account.Person[] MedPerson
            {
                get { return _person; }
                set { _person = value; }
            }
            [DataMember]
            public MasterData.Pharmacy[] Pharmacies
            {
                get { return _pharmacies; }
                set { _pharmacies = value; }
            }
            [DataMember]
            public MedicationDetail[] MedicationDetails
            {
                get { return _medicationDetails; }
                set { _medicationDetails = value; }
            }
            [DataMember]
            public MedicationRenewalReason[] PracticeReasons
            {
                get { return _practiceReasons; }
                set { _practiceReasons = value; }
            }
            /// <summary>
            /// MedRenewalReason stores and returns the RoutingRule.RoutingNode array held in
            /// _routingNodes, not MedicationRenewalReason items; those go through PracticeReasons.
            /// </summary>
            [DataMember]
            public RoutingRule.RoutingNode[] MedRenewalReason
            {
                get { return _routingNodes; }
                set { _routingNodes = value; }
            }
            /// <summary>
            /// NewPharmState holds MasterData.State records in _pharmState, kept separate from the
            /// Pharmacies array.
            /// </summary>
            [DataMember]
            public MasterData.State[] NewPharmState
            {
                get { return _pharmState; }
                set { _pharmState = value; }
            }
            #endregion
        }
    }
