/*
 * Holds a location as a sending system reports it (point of care, facility ID, facility name and
 * ID type), for the ILocation interface. ExternalID and Name fall back to PointOfCare when the
 * facility fields are empty. ToString joins the fields that are set, and IsEmpty reports whether
 * any of them is set.
 */
using System;
using System.Text;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
    /// <summary>
    /// Summary description for Location.
    /// </summary>
    public class Location : GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta.ILocation
    {
        /// <summary>
        /// Every field starts as an empty string rather than null, so a new Location has no null
        /// fields.
        /// </summary>
        public Location()
        {
            this.PointOfCare =   string.Empty;
            this.FacilityID = string.Empty;
            this.FacilityName = string.Empty;
            this.FacilityIDType = string.Empty;
        }

        public string PointOfCare { get; set; }
        public string FacilityID { get; set; }
        public string FacilityName { get; set; }
        public string FacilityIDType { get; set; }

        /// <summary>
        /// The ID that the sending system knows us by
        /// </summary>
        public string ExternalID
        {
            // For example, FacilityID "" with PointOfCare "ER" returns "ER", while FacilityID "12"
            // returns "12" whatever PointOfCare holds.
            get
            {
                if (string.IsNullOrEmpty(this.FacilityID))
                {
                    return this.PointOfCare;
                }

                return this.FacilityID;
            }
        }

        /// <summary>
        /// The Name that the sending system knows us by
        /// </summary>
        public string Name
        {
            // Uses the same fallback for the name: an empty FacilityName yields PointOfCare, which
            // may itself be empty.
            get
            {
                if (string.IsNullOrEmpty(this.FacilityName))
                {
                    return this.PointOfCare;
                }

                return this.FacilityName;
            }
        }

        /// <summary>
        /// Appends each non-empty field, followed by " / ", in a fixed order. Trim removes only the
        /// final space, so PointOfCare "ER" with FacilityID "12" gives "ER / 12 /", and a location
        /// with every field empty gives "".
        /// </summary>
        public override string ToString()
        {
            StringBuilder returnValue = new StringBuilder();

            if (! string.IsNullOrEmpty(PointOfCare))
            {
                returnValue.AppendFormat("{0} / ", PointOfCare);
            }

            if (! string.IsNullOrEmpty(FacilityID))
            {
                returnValue.AppendFormat("{0} / ", FacilityID);
            }

            if (! string.IsNullOrEmpty(FacilityName))
            {
                returnValue.AppendFormat("{0} / ", FacilityName);
            }

            if (! string.IsNullOrEmpty(FacilityIDType))
            {
                returnValue.AppendFormat("{0} / ", FacilityIDType);
            }

            return returnValue.ToString().Trim();
        }

        /// <summary>
        /// Returns true only when all four stored fields are null or empty. ExternalID and Name are
        /// derived from those fields, so they need no separate check.
        /// </summary>
        public bool IsEmpty()
        {
            // if there is at least one value set within the object return false
            if (string.IsNullOrEmpty(this.PointOfCare) == false
                || string.IsNullOrEmpty(this.FacilityID) == false
                || string.IsNullOrEmpty(this.FacilityName) == false
                || string.IsNullOrEmpty(this.FacilityIDType) == false)
            {
                return false;
            }
            // all the values are empty, so return true.
            return true;
        }
    }
}
