/*
 * Keyed collection type for NgwebEvaluationXref objects, with an empty constructor and a copy
 * constructor that passes the source to the base.
 */
using System;

using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.JALNOTIA.Appointments
{
    [Serializable()]
    public class NgwebEvaluationXrefDictionary : NGWebDictionary<NgwebEvaluationXref>
    {

	    public NgwebEvaluationXrefDictionary()
	    {
	    }

        public NgwebEvaluationXrefDictionary(NgwebEvaluationXrefDictionary src)
            :
            base( src )
        {
        }
    }
}
