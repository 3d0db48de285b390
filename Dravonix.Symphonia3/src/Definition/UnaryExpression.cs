/*
 * Holds one signed operand of a numeric expression read from a definition stream. The operand is a
 * field value, a sum over a repeating field, a literal, a nested expression or an element's index.
 * Load must run first, because it creates the operand that GetValue, getStringValue and
 * generateEquation read. Those three methods switch on the same operand type. Only the numeric
 * path applies the minus sign. Group operands recurse through Expression, which has the same three
 * methods.
 */
using System;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition
{
	sealed internal class UnaryExpression
	{
		internal enum UnaryOperator
		{
			Plus,
			Minus,
		};
		/// <summary>
		/// The stream byte is cast straight to this enum, so the C# default numbering (Group 0,
		/// Field 1, SumFields 2, Literal 3, IndexOf 4) has to match the stored codes.
		/// </summary>
		internal enum Operations
		{
			Group,
			Field,
			SumFields,
			Literal,
            IndexOf,
		};

		/// <summary>
		/// Only the member that matches operandType is filled in. Field, SumFields and IndexOf use
		/// path, Literal uses literal, and Group uses expr.
		/// </summary>
		sealed private class Operand
		{
			internal Operations operandType;
            internal SymUtils.Path path;
			internal double literal;
			internal Expression expr;
		};

		UnaryOperator		unaryOpType;
		Operand				operand;

		/// <summary>
		/// Plus is the default, so Load only needs to switch to Minus when it sees the sign bit.
		/// </summary>
		internal UnaryExpression()
		{
			unaryOpType = UnaryOperator.Plus;
		}

		internal void Load(DefinitionStream stream, int version, MessageItemDefn item)
		{
			operand = new Operand();
			// The high bit of the first byte carries the sign and the low seven bits select the
			// operand. For example, 0x81 gives Minus SumFields with no second byte read, while
			// 0x00 makes the next byte the operand type.
			int b = stream.ReadByte();
			if ((b & 0x80) == 0x80)
				unaryOpType = UnaryOperator.Minus;
			b &= 0x7f;
			// A low value of 1 is a compact form of SumFields; any other value means a full type
			// byte follows.
			if (b == 1)
				operand.operandType = Operations.SumFields;
			else
				operand.operandType = (Operations)stream.ReadByte();
			switch (operand.operandType)
			{
				case Operations.SumFields:
					// At or above this stream version the path is stored in structured form. Older
					// streams store a plain string that is rewritten below as a relative path.
					if (version >= 0x368)
						operand.path = SymUtils.loadPath(stream);
					else
					{
						operand.path = new SymUtils.Path();
						operand.path.path = stream.ReadString();
						// A field that can repeat is reached through two parent levels rather than
						// one, so it gets the double prefix. For example, "qty" becomes
						// "(parent).(parent).qty" when maxRepeats is not 1.
						if (item.maxRepeats != 1)
							operand.path.path = "(parent).(parent)." + operand.path.path;
						else
							operand.path.path = "(parent)." + operand.path.path;
					}
					break;
				case Operations.Field:
					if (version >= 0x368)
						operand.path = SymUtils.loadPath(stream);
					else
					{
						operand.path = new SymUtils.Path();
						operand.path.path = stream.ReadString();
						if (item.maxRepeats != 1)
							operand.path.path = "(parent).(parent)." + operand.path.path;
						else
							operand.path.path = "(parent)." + operand.path.path;
					}
					break;
				case Operations.Literal:
					operand.literal = stream.ReadDouble();
					break;
				case Operations.Group:
					// Nested expressions are loaded recursively from the same stream position,
					// using the same version and item.
					operand.expr = new Expression();
					operand.expr.Load(stream, version, item);
					break;
                case Operations.IndexOf:
                    operand.path = SymUtils.loadPath(stream);
                    break;
            }
		}
		internal double GetValue(FieldDefn[] pFields, InternalElement pParent, InternalElement[] pChildren)
		{
            // The catch below returns 0 for the whole operand on any ArgumentException.
            // Double.Parse(null) throws ArgumentNullException, which derives from
            // ArgumentException, so a null element value here gives 0, not a partial sum.
            try
            {
                double val = 0.0;
                switch (operand.operandType)
                {
                    case Operations.SumFields:
                        {
                            // Paths marked relativeToMsg are resolved from the containing message
                            // instead of the immediate parent element.
                            InternalElement p = operand.path.relativeToMsg ? pParent.ParentMessage : pParent;
                            System.Collections.IList elColl = p.GetElementCollection(operand.path.path);
                            foreach (IMessageElement el in elColl)
                            {
                                double valItem = 0;
                                string val2 = el.Value;
                                try
                                {
                                    // A value that cannot be parsed adds 0, so it is skipped
                                    // rather than stopping the sum. For example, "2", "x" and
                                    // "3.5" sum to 5.5.
                                    valItem = Double.Parse(val2);
                                }
                                catch (FormatException)
                                {
                                    valItem = 0;
                                }
                                val += valItem;
                            }
                            break;
                        }
                    case Operations.Field:
                        {
                            InternalElement p = operand.path.relativeToMsg ? pParent.ParentMessage : pParent;
                            // An empty path refers to the parent element itself.
                            IMessageElement el = operand.path.path.Length > 0 ? p.GetElementAt(operand.path.path) : p;
                            string val2 = el.Value;
                            try
                            {
                                val = Double.Parse(val2);
                            }
                            catch (FormatException)
                            {
                                val = 0;
                            }
                            break;
                        }
                    case Operations.Literal:
                        val = operand.literal;
                        break;
                    case Operations.Group:
                        val = operand.expr.GetValue(pFields, pParent, pChildren);
                        break;
                    case Operations.IndexOf:
                        {
                            InternalElement p = operand.path.relativeToMsg ? pParent.ParentMessage : pParent;
                            IMessageElement el = operand.path.path.Length > 0 ? p.GetElementAt(operand.path.path) : p;
                            val = el.ElementIndex;
                            break;
                        }
                }
                // The sign is applied last, after the operand's value is known. A Group that
                // evaluates to 5 under Minus returns -5.
                if (unaryOpType == UnaryOperator.Minus)
                    return -val;
                else
                    return val;
            }
            catch (ArgumentException)
            {
                // just return 0 for an error
                return 0;
            }
		}
		/// <summary>
		/// Gives the operand as text. The unary minus is not applied here, and SumFields returns
		/// the first matching element's raw value, not a total.
		/// </summary>
		internal string getStringValue(FieldDefn[] pFields, InternalElement pParent, InternalElement[] pChildren)
		{
            try
            {
                switch (operand.operandType)
                {
                    case Operations.SumFields:
                        {
                            InternalElement p = operand.path.relativeToMsg ? pParent.ParentMessage : pParent;
                            System.Collections.IList elColl = p.GetElementCollection(operand.path.path);
                            // An empty collection falls out of the switch and returns "".
                            if (elColl.Count > 0)
                                return ((IMessageElement)elColl[0]).Value;
                            break;
                        }
                    case Operations.Field:
                        {
                            InternalElement p = operand.path.relativeToMsg ? pParent.ParentMessage : pParent;
                            IMessageElement el = operand.path.path.Length > 0 ? p.GetElementAt(operand.path.path) : p;
                            return el.Value;
                        }
                    case Operations.Literal:
                        // Literals are formatted with double.ToString(), which follows the current
                        // culture.
                        return operand.literal.ToString();
                    case Operations.Group:
                        return operand.expr.getStringValue(pFields, pParent, pChildren);
                    case Operations.IndexOf:
                        {
                            InternalElement p = operand.path.relativeToMsg ? pParent.ParentMessage : pParent;
                            IMessageElement el = operand.path.path.Length > 0 ? p.GetElementAt(operand.path.path) : p;
                            return el.ElementIndex.ToString();
                        }
                }
            }
            catch (ArgumentException)
            {
                return "";
            }
            return "";
		}
		/// <summary>
		/// Rebuilds readable text for the operand. For example, Minus SumFields on "a.b" gives
		/// "-SUM(a.b)", and a Group wraps its sub-expression in parentheses.
		/// </summary>
		internal string generateEquation()
		{
			string oper;
			if (unaryOpType == UnaryOperator.Minus)
				oper = "-";
			else
				oper = "";

			System.Text.StringBuilder eqn = new System.Text.StringBuilder();			
			eqn.Append(oper);
			switch (operand.operandType)
			{
				case Operations.SumFields:
					eqn.Append("SUM(");
					eqn.Append(operand.path.path);
					eqn.Append(")");
					break;
				case Operations.Field:
					eqn.Append(operand.path.path);
					break;
				case Operations.Literal:
					eqn.Append(operand.literal.ToString());
					break;
				case Operations.Group:
					eqn.Append("(");
					eqn.Append(operand.expr.generateEquation());
					eqn.Append(")");
					break;
                case Operations.IndexOf:
                    eqn.Append("indexOf(");
                    // Only IndexOf marks a message-relative path with the "msg." prefix in the
                    // text.
                    if (operand.path.relativeToMsg)
                        eqn.Append("msg.");
                    eqn.Append(operand.path.path);
                    eqn.Append(")");
                    break;
            }
			return eqn.ToString();
		}
	}
}
