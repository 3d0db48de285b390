/*
 * Pairs a numeric value with a flag telling whether it was formatted directly, and Resolve picks
 * which of two such values wins.
 */
using System;

namespace ImageGear.Formats.Office.Internal {
    internal class HOC {
        private Double value;
        private Boolean isDirectFormatting;

        public HOC(Double value, Boolean isDirectFormatting) {
            this.Value = value;
            this.IsDirectFormatting = isDirectFormatting;
        }

        public Double Value {
            get {
                return this.value;
            }
            set {
                this.value = value;
            }
        }

        /// <summary>
        /// Shows whether the attached <see cref="Value"/> has been either resolved vio a cascading sheet style,
        /// or explicitely formatted in the excel.
        /// </summary>
        public Boolean IsDirectFormatting {
            get {
                return this.isDirectFormatting;
            }
            set {
                this.isDirectFormatting = value;
            }
        }

        /// <summary>
        /// A null argument yields the other one, and both null yield null. The direct argument wins
        /// unless ruleset is flagged as direct and direct is not, in which case ruleset is
        /// returned.
        /// </summary>
        public static HOC Resolve(HOC ruleset, HOC direct) {
            if (null == ruleset) {
                return direct;
            }
            if (null == direct) {
                return ruleset;
            }

            if (ruleset.IsDirectFormatting && direct.IsDirectFormatting) {
                return direct;
            }
            if (!ruleset.IsDirectFormatting) {
                return direct;
            }

            return ruleset;
        }
    }
}
