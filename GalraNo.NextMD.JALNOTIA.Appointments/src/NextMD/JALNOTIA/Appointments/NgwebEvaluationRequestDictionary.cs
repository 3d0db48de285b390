/*
 * Keyed collection type for NgwebEvaluationRequest objects, with an empty constructor and a copy
 * constructor that hands the source to the base.
 */
using System;

using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.JALNOTIA.Appointments
{
    [Serializable()]
    public class NgwebEvaluationRequestDictionary : NGWebDictionary<NgwebEvaluationRequest>
    {
        public	NgwebEvaluationRequestDictionary()
        {
        }

        public NgwebEvaluationRequestDictionary( NgwebEvaluationRequestDictionary src )
            :
            base( src )
        {
        }
    }
}
