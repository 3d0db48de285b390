/*
 * Holds three settable values: a CPT4 code id string, a timestamp and an NDC library Guid. They
 * start as an empty string, the construction time and Guid.Empty.
 */
using System;

namespace GalraNo.EMR.Dialogs.NDC
{
    public class NDCRequirements
    {
        /// <summary>
        /// This is captured once, when the instance is created. It does not advance afterwards
        /// unless CurrentTime is set.
        /// </summary>
        System.DateTime now = DateTime.Now;
        string cpt4CodeId = string.Empty;
        Guid ndc_lib_id = Guid.Empty;

        public string CPT4CodeId
        {
            get { return cpt4CodeId; }
            set { cpt4CodeId = value; }
        }
        public System.DateTime CurrentTime
        {
            get { return now; }
            set { now = value; }
        }
        public Guid NDCLibId
        {
            get { return ndc_lib_id; }
            set { ndc_lib_id = value; }
        }

        ///<summary>
        /// Constructor
        ///</summary>
        public NDCRequirements()
        {
        }
    }
}
