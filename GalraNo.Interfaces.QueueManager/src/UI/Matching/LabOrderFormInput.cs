/*
 * Lets the user find a lab order in a dialog and converts the selection into a LabOrderWrapper for
 * matching. The user passed to the constructor is registered as the global connection before the
 * dialog is created. The dialog's layout is taken from the shared MatchLabOrderSettings. On OK,
 * the dialog's state is loaded into the FormSetting passed to the constructor. Any other dialog
 * result returns Cancelled, and any exception returns Error with the exception's full text.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.QueueManager.LabResults;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.LabResultsEntry.Contracts;
using GalraNo.Interfaces.LabResultsEntry.Security;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Provides input to matching a lab order.
    /// </summary>
    public class LabOrderFormInput : ILabOrderInput
    {
        private IUser user;
        private FormSetting formSetting;

        public LabOrderFormInput(IUser user, FormSetting formSetting)
        {
            this.user = user;
            this.formSetting = formSetting;
        }

        /// <summary>
        /// Gets a lab order for matching.
        /// </summary>
        /// <returns>A result and the lab order that was selected.</returns>
        public LabOrderInputResult GetLabOrderInput()
        {
            try
            {
                // This is set before FindOrder is constructed and shown, so everything that
                // follows runs with this user's user, enterprise and practice ids in Globals.
                Globals.Instance.SetConnection(new LoggedOnUser(this.user.UserId, this.user.EnterpriseId, this.user.PracticeId));

                var findOrderForm = new FindOrder();
                LocalUserSettings.LocalUserSettings.Instance.MatchLabOrderSettings.Apply(findOrderForm);
                if (findOrderForm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // Only the OK path writes the dialog's state into formSetting; a cancelled
                    // dialog leaves it as it was.
                    this.formSetting.Load(findOrderForm);

                    LabOrderWrapper match = GetLabOrderWrapperForSelection(findOrderForm.SelectedOrder);

                    return new LabOrderInputResult() { Type = MatchInputType.Matched, Input = match };
                }
                else
                {
                    return new LabOrderInputResult() { Type = MatchInputType.Cancelled };
                }
            }
            catch (Exception excp)
            {
                // Exceptions from setting the connection, showing the dialog or mapping the order
                // all end up here as an Error result rather than being thrown.
                return new LabOrderInputResult() { Type = MatchInputType.Error, Error = excp.ToString() };
            }
        }

        /// <summary>
        /// Builds the wrapper by reading named columns from the order, its OrderProvider and its
        /// OrderPatient. Only PersonId comes from a property (PersonID) rather than a column key.
        /// The test location becomes a Location with just LocationId set. The patient's home phone
        /// is nested as Person.ContactInfo.Home.Number, and every other contact field is left
        /// unset.
        /// </summary>
        LabOrderWrapper GetLabOrderWrapperForSelection(Order labOrder)
        {
            LabOrderWrapper labOrderWrapper = 
                new LabOrderWrapper(){
                    OrderNumber = labOrder["ORDER_ID"],
                    PlacerOrderNumber = labOrder["UFO_NUM"],
                    Location = new GalraNo.Interfaces.QueueManager.Contracts.IREM.Location() { 
                        LocationId = labOrder["TEST_LOCATION"],
                    },
                    Provider = new GalraNo.Interfaces.QueueManager.Contracts.IREM.Provider() { 
                        ProviderId = labOrder.OrderProvider["PROVIDER_ID"],
                        FirstName = labOrder.OrderProvider["FIRST_NAME"],
                        MiddleName = labOrder.OrderProvider["MIDDLE_NAME"],
                        LastName = labOrder.OrderProvider["LAST_NAME"],
                    },
                    Person = new Demographics() {
                        ContactInfo = new ContactInfo() { 
                            Home = new Phone() { 
                                Number = labOrder.OrderPatient["HOME_PHONE"],
                            },
                        },
                        DOB = labOrder.OrderPatient["DOB"],
                        FirstName = labOrder.OrderPatient["FIRST_NAME"],
                        LastName = labOrder.OrderPatient["LAST_NAME"],
                        MiddleName = labOrder.OrderPatient["MIDDLE_NAME"],
                        PersonId = labOrder.OrderPatient.PersonID,
                        PersonNumber = labOrder.OrderPatient["PERSON_NBR"],
                        Sex = labOrder.OrderPatient["SEX"],
                        SSN = labOrder.OrderPatient["SSN"]
                    }
                };

            return labOrderWrapper;
        }
    }
}
