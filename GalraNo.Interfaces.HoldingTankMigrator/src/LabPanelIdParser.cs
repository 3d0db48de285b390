/*
 * Splits a caret-delimited panel identifier by position into code, description and coding system,
 * followed by the matching alternate code, description and coding system.
 */
using System;

namespace GalraNo.Interfaces.HoldingTankMigrator
{
    public class LabPanelIdParser
    {
        /// <summary>
        /// All fields start as empty strings, so a component missing from the input reads as ""
        /// rather than null.
        /// </summary>
        private string code = "";
        private string description = "";
        private string codingSystem = "";
        private string alternateCode = "";
        private string alternateDescription = "";
        private string alternateCodingSystem = "";

        /// <summary>
        /// The position of each component decides its field. "A^B^C" sets Code A, Description B and
        /// CodingSystem C, and leaves the three alternate fields empty. Components after the sixth
        /// are ignored. A null argument throws at Split.
        /// </summary>
        public LabPanelIdParser(string unparsedPanelId)
        {
            // Empty components stay empty strings; for example, "A^^C" gives an empty Description.
            string[] subComponents = unparsedPanelId.Split(new char[] { '^' });

            int i = 0;
            foreach (string subComponent in subComponents)
            {
                switch (i)
                {
                    case 0:
                        this.code = subComponent;
                        break;
                    case 1:
                        this.description = subComponent;
                        break;
                    case 2:
                        this.codingSystem = subComponent;
                        break;
                    case 3:
                        this.alternateCode = subComponent;
                        break;
                    case 4:
                        this.alternateDescription = subComponent;
                        break;
                    case 5:
                        this.alternateCodingSystem = subComponent;
                        break;
                }

                i++;
            } 
        }

        /// <summary>
        /// All six properties are read-only and fixed once the constructor has run.
        /// </summary>
        public string Code
        {
            get { return this.code; }
        }

        public string Description
        {
            get { return this.description; }
        }

        public string CodingSystem
        {
            get { return this.codingSystem; }
        }

        public string AlternateCode
        {
            get { return this.alternateCode; }
        }

        public string AlternateDescription
        {
            get { return this.alternateDescription; }
        }

        public string AlternateCodingSystem
        {
            get { return this.alternateCodingSystem; }
        }
    }
}
