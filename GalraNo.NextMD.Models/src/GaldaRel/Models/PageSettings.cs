/*
 * A serializable set of public fields holding the sort column, sort direction and filter choices
 * for an appointment list; the Serializable attribute lets runtime serializers persist every
 * field.
 */
using System;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;
using GalraNo.Core.DataAccess;

namespace GalraNo.GaldaRel.Models
{
    [Serializable]
    public class PageSettings
    {
        public int sortedColumn;
        public EPMAppointment.SortField sortFiled;
        public bool ascendingSort;
        public bool includePastAppt;
        public bool includeCanceled;
        public bool usePracticeFilter;
        public string filterPracticeId;
        public bool filterByOwner;
    }
}
