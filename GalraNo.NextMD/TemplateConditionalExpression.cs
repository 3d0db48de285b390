using System;
using System.Collections.Generic;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>
    /// A condition or calculation of a template trigger: "table.field" names are replaced by the patient's
    /// values (numbers as they are, other text quoted), then the expression is worked out by
    /// System.Data's expression evaluator (=, &lt;&gt;, &lt;, &gt;, AND, OR, NOT, + - * /).
    /// </summary>
    public class TemplateConditionalExpression
    {
        private string m_Expression;

        public TemplateConditionalExpression(string expression)
        {
            m_Expression = expression ?? string.Empty;
        }

        public string Expression
        {
            get { return m_Expression; }
        }

        /// <summary>Replaces each "table.field" the data holds by its value.</summary>
        public void SubstituteValues(TemplateDataTables data)
        {
            m_Expression = System.Text.RegularExpressions.Regex.Replace(m_Expression, @"\b([A-Za-z_]\w*)\.([A-Za-z_]\w*)\b", m =>
            {
                string value = data.GetValue(m.Value);
                if (value == null)
                    return m.Value;
                double number;
                if (double.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out number))
                    return value;
                return "'" + value.Replace("'", "''") + "'";
            });
        }

        /// <summary>The expression's value.</summary>
        public object Calculate()
        {
            using (System.Data.DataTable table = new System.Data.DataTable())
                return table.Compute(m_Expression, string.Empty);
        }

        /// <summary>Whether the condition holds.</summary>
        public bool Evaluate()
        {
            return Convert.ToBoolean(Calculate());
        }
    }
}
