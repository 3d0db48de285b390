using System;
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Service
{
    public partial class TypedMedListHelper
    {
        /// <summary>The list calls of one list type (the static calls above with that type).</summary>
        public static ITypedMedListDataHelper GetTypedMedListHelper(MedListTypeEnum lstType)
        {
            return new TypedMedListDataHelper(lstType);
        }

        private class TypedMedListDataHelper : ITypedMedListDataHelper
        {
            private readonly MedListTypeEnum _lstType;

            public TypedMedListDataHelper(MedListTypeEnum lstType)
            {
                _lstType = lstType;
            }

            public IEnumerable<IMedicationListOwner> SearchForThingsThatCanBeListOwners(string sSearchString, int iUserId)
            {
                return GetListOfListTypeValues(_lstType, sSearchString, iUserId);
            }

            public List<MedSearchData> GetList(string sListId)
            {
                return GetMedList(_lstType, sListId);
            }

            public void SaveList(string sListId, List<MedSearchData> lstMeds, int iUserId)
            {
                SaveMedList(_lstType, sListId, lstMeds, iUserId);
            }

            public void GetMedListWhoWhen(string sListId, out int CreatedBy, out int ModifiedBy, out DateTime CreateTimestamp, out DateTime ModifyTimestamp)
            {
                TypedMedListHelper.GetMedListWhoWhen(_lstType, sListId, out CreatedBy, out ModifiedBy, out CreateTimestamp, out ModifyTimestamp);
            }
        }
    }
}
