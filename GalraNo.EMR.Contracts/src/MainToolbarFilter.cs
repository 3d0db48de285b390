/*
 * Serializable set of toolbar search criteria. Each b-prefixed flag says whether its matching
 * list, day count or date range applies, and Clear turns the flags off and resets those values.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.EMR.Contracts
{
    [Serializable]
    public class MainToolbarFilter
    {
        public bool bProviderSearch { get; set; }

        /// <summary>
        /// Initialized so the getter returns a usable list on a new instance. The setter stores the
        /// caller's list object itself, so a later Clear empties that same list.
        /// </summary>
        private List<Guid> _lgProviderIds = new List<Guid>();

        public List<Guid> lgProviderIds
        {
            get { return _lgProviderIds; }
            set { _lgProviderIds = value; }
        }

        public bool bLocationSearch { get; set; }

        private List<Guid> _lgLocationIds = new List<Guid>();

        public List<Guid> lgLocationIds
        {
            get { return _lgLocationIds; }
            set { _lgLocationIds = value; }
        }

        public bool bSpecialtySearch { get; set; }

        private List<string> _lsSpecialtyCodes = new List<string>();

        public List<string> lsSpecialtyCodes
        {
            get { return _lsSpecialtyCodes; }
            set { _lsSpecialtyCodes = value; }
        }

        public bool bLastDays { get; set; }
        /// <summary>
        /// A value of 0 together with bLastDays false means no last-days filter. Clear restores
        /// both.
        /// </summary>
        private int _nLastDays = 0;

        public int nLastDays
        {
            get { return _nLastDays; }
            set { _nLastDays = value; }
         }

        public bool bDateRangeSearch { get; set; }

        /// <summary>
        /// DateTime.MinValue is the unset value for both ends of the range. Clear puts both back to
        /// it.
        /// </summary>
        private DateTime _dtFromDate = DateTime.MinValue;
        public DateTime dtFromDate
        {
            get { return _dtFromDate; }
            set { _dtFromDate = value; }
        }

        private DateTime _dtToDate = DateTime.MinValue;
        public DateTime dtToDate
        {
            get { return _dtToDate; }
            set { _dtToDate = value; }
        }

        public bool bSinceLastVisitWithCurrentProvider { get; set; }

        public bool bSinceLastVisitToCurrentLocation { get; set; }

        /// <summary>
        /// Provider and location IDs for the two since-last-visit options. Clear resets the two
        /// flags but leaves these IDs as they are.
        /// </summary>
        public Guid gSincelastVisitWithCurrentProviderId { get; set; }
        
        public Guid gSincelastVisitToCurrentLocationId { get; set; }

        public bool bThisPractice { get; set; }

        /// <summary>
        /// The three lists are emptied in place rather than replaced, so any reference already
        /// taken from the getters sees the emptied list.
        /// </summary>
        public void Clear()
        {
            bProviderSearch = false;
            bLocationSearch = false;
            bSpecialtySearch = false;
            bDateRangeSearch = false;
            bLastDays = false;
            bSinceLastVisitWithCurrentProvider = false;
            bSinceLastVisitToCurrentLocation = false;
            _lgProviderIds.Clear();
            _lgLocationIds.Clear();
            _lsSpecialtyCodes.Clear();
            _nLastDays = 0;
            _dtFromDate = DateTime.MinValue;
            _dtToDate = DateTime.MinValue;
            bThisPractice = false;
        }
    }
}
