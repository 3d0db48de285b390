/*
 * Evaluates a list of formulas read from a VML Formulas element. The constructor splits each
 * Formula equation into an operation name and up to three operand strings, and E later computes
 * one entry by its index. An operand resolves to one of several sources: an earlier formula (@n),
 * an entry of the parent's ClipRect array (#n), a named property of the parent NQC, a numeric
 * literal, or an identifier stored through F. Identifiers are looked up only during evaluation, so
 * F may be called any time before E. Referenced formulas are evaluated again on every use, because
 * no results are cached.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using DocumentFormat.OpenXml.Vml;

namespace IGPowerpoint
{
    /// <summary>
    /// Formula evaluation engine.
    /// </summary>
    internal class QMC
    {
        /// <summary>
        /// Preset values.
        /// </summary>
        private double[] mdbl_adjustValues;

        /// <summary>
        /// Contains list of all pre-parsed Formula elements.
        /// </summary>
        private List<KeyValuePair<string, string[]>> mlist_formulas;

        /// <summary>
        /// Reference to a parent shape.
        /// </summary>
        private NQC nrefObject;

        /// <summary>
        /// Contains preset named identifiers.
        /// </summary>
        private Dictionary<string, object> mdictIdentifiers;

        /// <summary>
        /// Initializes a new instance of the <see cref="QMC" /> class.
        /// </summary>
        /// <param name="formulas">Formulas element describing calculations.</param>
        /// <param name="parent">Parent NQC object.</param>
        public QMC(Formulas formulas, NQC parent)
        {
            // The '#n' operands index into this array, which comes from the parent's ClipRect and
            // stays null when there is no parent.
            this.mdbl_adjustValues = parent != null ? parent.ClipRect : null;
            this.mlist_formulas = new List<KeyValuePair<string, string[]>>();
            this.mdictIdentifiers = new Dictionary<string, object>();

            this.nrefObject = parent;

            if (formulas != null)
            {
                // Only Formula children with a non-empty equation are added, so the indices used
                // by E and by '@n' count those formulas in document order, not all child elements.
                this.Parse(formulas);
            }
        }

        /// <summary>
        /// Evaluates formula by it's index.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <returns>Evaluated value.</returns>
        public double E(int index)
        {
            // An index that is not below the number of parsed formulas makes the list throw
            // ArgumentOutOfRangeException. An operand that cannot be resolved makes this throw
            // FormatException or NotSupportedException.
            return this.Evaluate(index);
        }

        /// <summary>
        /// Sets the value of the identifier.
        /// </summary>
        /// <param name="identifier">Identifier to set.</param>
        /// <param name="value">Identifier value.</param>
        [SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", Justification = "It is difficult to switch to upper case strnigs. As we use only English ASCII subset of the characters there are no differences between lower and upper case comparison.")]
        public void F(string identifier, object value)
        {
            // Names are lower-cased here and again before the lookup in Resolve, so identifier
            // matching ignores case. Storing the same name again replaces the earlier value.
            // Resolve unboxes the value with a double cast, so it must be a boxed double.
            identifier = identifier.ToLowerInvariant();
            this.mdictIdentifiers[identifier] = value;
        }

        /// <summary>
        /// Convers the nullable value to non-nullable.
        /// </summary>
        /// <param name="val">Value to convert.</param>
        /// <returns>Non-nullable value.</returns>
        private static double ToValue(double? val)
        {
            // An operand slot that Resolve left as null counts as a malformed formula.
            if (!val.HasValue)
            {
                throw new System.FormatException(JZC.B(520));
            }

            return val.Value;
        }

        /// <summary>
        /// Converts the nullable value to non-nullable and checks the correctness.
        /// </summary>
        /// <param name="val">Value to convert.</param>
        /// <param name="notEqual">Value must be not equal this.</param>
        /// <returns>Non-nullable value.</returns>
        private static double ToValueNotEqual(double? val, double notEqual)
        {
            // The tolerance is a few subnormal steps wide, so only a value equal or almost equal
            // to notEqual is rejected; callers use it to refuse a zero divisor.
            if (!val.HasValue || Math.Abs(val.Value - notEqual) <= 5e-323)
            {
                throw new System.FormatException(JZC.B(520));
            }

            return val.Value;
        }

        /// <summary>
        /// Converts to non-nullable and checks the correctness.
        /// </summary>
        /// <param name="val">Value to check.</param>
        /// <returns>Converted value.</returns>
        private static double ToNonNegative(double val)
        {
            // Square roots go through this check, so a negative radicand throws FormatException
            // instead of producing NaN.
            if (val < 0)
            {
                throw new FormatException(JZC.B(520));
            }

            return val;
        }

        /// <summary>
        /// Parses the specified formulas.
        /// </summary>
        /// <param name="formulas">The formulas.</param>
        private void Parse(Formulas formulas)
        {
            for (int i = 0; i < formulas.ChildElements.Count; i++)
            {
                if (formulas.ChildElements[i] is Formula)
                {
                    this.ParseFormula(formulas.ChildElements[i] as Formula);
                }
            }
        }

        /// <summary>
        /// Parses the formula.
        /// </summary>
        /// <param name="formula">The formula.</param>
        private void ParseFormula(Formula formula)
        {
            string equation = (string)formula.Equation;

            if (!string.IsNullOrEmpty(equation))
            {
                // The lexer splits on spaces and tabs and drops empty pieces, so runs of
                // whitespace are allowed. For the equation 'x #0 @1 10' the name is 'x' and the
                // operands are '#0', '@1' and '10'. Tokens after the fourth are ignored, and
                // operands that are not there leave null slots in fargs.
                var enumerator = this.Lex(equation).GetEnumerator();
                string fname = string.Empty;
                string[] fargs = new string[3];

                if (!enumerator.MoveNext())
                {
                    // Reached when the equation holds only spaces and tabs.
                    throw new System.FormatException(JZC.B(520));
                }

                fname = enumerator.Current;

                for (int i = 0; i < fargs.Length; i++)
                {
                    if (enumerator.MoveNext())
                    {
                        fargs[i] = enumerator.Current;
                    }
                    else
                    {
                        break;
                    }
                }

                this.mlist_formulas.Add(new KeyValuePair<string, string[]>(fname, fargs));
            }
        }

        /// <summary>
        /// Lexers specified function.
        /// </summary>
        /// <param name="function">Function name and arguments.</param>
        /// <returns>Enumerable collection of lexemes.</returns>
        private IEnumerable<string> Lex(string function)
        {
            string delim = " \t".ToString();
            string[] lexemes = function.Split(delim.ToCharArray());

            for (int i = 0; i < lexemes.Length; i++)
            {
                if (!string.IsNullOrEmpty(lexemes[i]))
                {
                    yield return lexemes[i];
                }
            }
        }

        /// <summary>
        /// Evaluates the specified function.
        /// </summary>
        /// <param name="index">Function index.</param>
        /// <returns>Evalueated value.</returns>
        private double Evaluate(int index)
        {
            // All three operands are resolved before the operation is chosen. A bad reference or
            // unknown identifier therefore throws even for an operation that ignores that slot,
            // while an empty slot only yields null.
            KeyValuePair<string, string[]> formula = this.mlist_formulas[index];

            string fname = formula.Key;
            double? arg0 = this.Resolve(formula.Value[0], index);
            double? arg1 = this.Resolve(formula.Value[1], index);
            double? arg2 = this.Resolve(formula.Value[2], index);

            if (fname == JZC.B(591))
            {
                return ToValue(arg0);
            }
            else if (fname == JZC.B(598))
            {
                // For the operands 3, 4 and 5 this gives 3 + 4 - 5 = 2.
                return ToValue(arg0) + ToValue(arg1) - ToValue(arg2);
            }
            else if (fname == JZC.B(605) || fname == JZC.B(614))
            {
                // For the operands 6, 4 and 3 this gives 6 * 4 / 3 = 8; a zero third operand
                // throws FormatException.
                return ToValue(arg0) * ToValue(arg1) / ToValueNotEqual(arg2, 0);
            }
            else if (fname == JZC.B(629))
            {
                return (ToValue(arg0) + ToValue(arg1)) / 2;
            }
            else if (fname == JZC.B(636))
            {
                return Math.Abs(ToValue(arg0));
            }
            else if (fname == JZC.B(643))
            {
                return Math.Min(ToValue(arg0), ToValue(arg1));
            }
            else if (fname == JZC.B(650))
            {
                return Math.Max(ToValue(arg0), ToValue(arg1));
            }
            else if (fname == JZC.B(657))
            {
                // Only the first operand is tested: a positive value selects the second operand,
                // and zero or a negative value selects the third.
                return ToValue(arg0) > 0 ? ToValue(arg1) : ToValue(arg2);
            }
            else if (fname == JZC.B(662))
            {
                // This is the Euclidean length of the three operands, so 1, 2 and 2 give 3; all
                // three operands must be present.
                return Math.Sqrt(Math.Pow(ToValue(arg0), 2) + Math.Pow(ToValue(arg1), 2) + Math.Pow(ToValue(arg2), 2));
            }
            else if (fname == JZC.B(669))
            {
                return Math.Sqrt(ToNonNegative(ToValue(arg0)));
            }
            else if (fname == JZC.B(678))
            {
                // Computes arg2 * sqrt(1 - (arg0 / arg1)^2), so 3, 5 and 10 give 10 * sqrt(0.64) =
                // 8. A zero second operand, or a first operand larger in size than the second,
                // throws FormatException.
                return ToValue(arg2) * Math.Sqrt(ToNonNegative(1 - (Math.Pow(ToValue(arg0) / ToValueNotEqual(arg1, 0), 2))));
            }
            else if (fname == JZC.B(693) ||
                     fname == JZC.B(710) ||
                     fname == JZC.B(721) ||
                     fname == JZC.B(728) ||
                     fname == JZC.B(735) ||
                     fname == JZC.B(752) ||
                     fname == JZC.B(769))
            {
                // These names are recognised, but they fail with NotSupportedException instead of
                // reaching the default result below.
                throw new System.NotSupportedException(JZC.B(776));
            }

            // Any other operation name evaluates to 0 rather than throwing.
            return 0;
        }

        /// <summary>
        /// Resolve doubling value or identifier.
        /// </summary>
        /// <param name="arg">Identifier or value.</param>
        /// <param name="calledFrom">Index of calling function.</param>
        /// <returns>Value or null if failure.</returns>
        [SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", Justification = "It is difficult to switch to upper case strnigs. As we use only English ASCII subset of the characters there are no differences between lower and upper case comparison.")]
        private double? Resolve(string arg, int calledFrom)
        {
            // An empty operand slot comes back as null, and it turns into a FormatException only
            // when the operation reads that slot.
            if (string.IsNullOrEmpty(arg))
            {
                return null;
            }
            else if (arg[0] == '@')
            {
                int formulaIndex = 0;
                if (!int.TryParse(arg.Substring(1), out formulaIndex))
                {
                    throw new FormatException(JZC.B(520));
                }
                else if (formulaIndex >= calledFrom)
                {
                    // A formula may refer only to formulas before it, so a reference to itself or
                    // to a later index fails here, which keeps the recursion into Evaluate finite.
                    throw new FormatException(JZC.B(520));
                }
                else
                {
                    // The referenced formula is evaluated again on each use, so long reference
                    // chains repeat work.
                    return this.Evaluate(formulaIndex);
                }
            }
            else if (arg[0] == '#')
            {
                int adjustValueIndex = 0;
                if (!int.TryParse(arg.Substring(1), out adjustValueIndex))
                {
                    throw new FormatException(JZC.B(520));
                }
                else if (adjustValueIndex >= this.mdbl_adjustValues.Length)
                {
                    throw new FormatException(JZC.B(520));
                }
                else
                {
                    return this.mdbl_adjustValues[adjustValueIndex];
                }
            }
            else if (string.Compare(arg, JZC.B(879), StringComparison.OrdinalIgnoreCase) == 0)
            {
                // Without a value in CoordSize, both this operand and the next fall back to 1000.
                return this.nrefObject.CoordSize.HasValue ? (double?)this.nrefObject.CoordSize.Value.Width : (double?)1000.0;
            }
            else if (string.Compare(arg, JZC.B(890), StringComparison.OrdinalIgnoreCase) == 0)
            {
                return this.nrefObject.CoordSize.HasValue ? (double?)this.nrefObject.CoordSize.Value.Height : (double?)1000.0;
            }
            else if (string.Compare(arg, JZC.B(903), StringComparison.OrdinalIgnoreCase) == 0)
            {
                var xleft = this.nrefObject.StrokeWeight;
                // When ClipToBounds is set, a non-positive StrokeWeight is raised to 1.0.
                if (this.nrefObject.ClipToBounds && xleft <= 0)
                {
                    xleft = 1.0;
                }

                return xleft;
            }
            else if (string.Compare(arg, JZC.B(932), StringComparison.OrdinalIgnoreCase) == 0)
            {
                return this.nrefObject.Width;
            }
            else if (string.Compare(arg, JZC.B(953), StringComparison.OrdinalIgnoreCase) == 0)
            {
                return this.nrefObject.Height;
            }
            else
            {
                double result = 0;

                // Numbers are tried before stored identifiers, so an identifier name that parses
                // as a number always resolves to that number.
                if (double.TryParse(arg, out result))
                {
                    return result;
                }
                else
                {
                    arg = arg.ToLowerInvariant();
                    if (this.mdictIdentifiers.ContainsKey(arg))
                    {
                        return (double)this.mdictIdentifiers[arg];
                    }
                    else
                    {
                        // Unknown operand met
                        throw new NotSupportedException(JZC.B(976));
                    }
                }
            }
        }
    }
}
