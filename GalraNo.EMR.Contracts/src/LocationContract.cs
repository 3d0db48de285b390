/*
 * Plain location record. It carries no Column attributes, so DataObjectReflectionHelper finds no
 * column names for it.
 */
using System;
namespace GalraNo.EMR.Contracts
{
    public class LocationContract
    {
        public Guid LocationId
        { get; set; }

        public string LocationName
        { get; set; }

        public string PlaceOfService
        { get; set; }

        public bool IsDeleted
        { get; set; }

        public LocationContract()
        {
        }
    }
}
