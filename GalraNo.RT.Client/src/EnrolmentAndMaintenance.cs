/*
 * Wraps a TransactionsObject.EnrolmentAndMaintenance in a serializable TransBase subclass,
 * creating one in the constructor and exposing it through a read-write property.
 */
using System;
using GalraNo.RT.ErrorManager;
using GalraNo.RT.ComClient;

namespace GalraNo.RT.Client
{
    [Serializable()]
    public class EnrolmentAndMaintenance : TransBase
    {
        TransactionsObject.EnrolmentAndMaintenance myType;
        public EnrolmentAndMaintenance()
        {
            myType = new TransactionsObject.EnrolmentAndMaintenance();
        }
        public TransactionsObject.EnrolmentAndMaintenance Transaction
        {
            get { return myType; }
            // Assigning replaces the constructor's instance outright, so a null assignment leaves
            // Transaction null.
            set { myType = value; }
        }
    }
}
