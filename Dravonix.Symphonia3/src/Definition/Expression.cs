/*
 * Holds an additive chain of multiplicative terms loaded from a definition stream. Each node keeps
 * one term, the operator that follows it, and the rest of the chain. GetValue walks the chain
 * iteratively, so the terms combine left to right even though the chain is stored nested to the
 * right.
 */
using System.Text;
using Static = Dravonix.Symphonia3.Static;
using MessageComponents = Dravonix.Symphonia3.MessageComponents;
using Utils = Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Expression object
	/// </summary>
	sealed internal class Expression
	{
		/// <summary>
		/// Operator codes are read from the stream as single bytes and cast directly, so the
		/// declaration order fixes the values: None is 0, up to Modulo at 5.
		/// </summary>
		internal enum Operations
		{
			None,
			Add,
			Subtract,
			Multiply,
			Divide,
			Modulo
		}

		/// <summary>
		/// Constructor
		/// </summary>
		internal Expression()
		{
			opType      = Operations.None;
		}

		internal void Load(DefinitionStream stream, int version, MessageItemDefn item)
		{
			leftExpr = new MultiplicativeExpression();
			leftExpr.Load(stream, version, item);
			// The right-hand side is read only when an operator follows, making the chain
			// right-nested; GetValue evaluates it left to right.
			this.opType = (Operations)stream.ReadByte();
			if(this.opType != Expression.Operations.None)
			{
				rightExpr = new Expression();
				rightExpr.Load(stream, version, item);
			}
		}

		internal double GetValue(FieldDefn[] pFields, MessageComponents.InternalElement pParent, MessageComponents.InternalElement[] pChildren)
		{
			// For "10 - 3 + 2", the chain is 10[-] then 3[+] then 2[None]. The loop gives (10 - 3)
			// + 2 = 9, not 10 - (3 + 2) = 5.
			double leftValue = leftExpr.GetValue(pFields, pParent, pChildren);
			Operations op = opType;
			Expression next = rightExpr;
			while ( next != null )
			{
				double rightValue = next.leftExpr.GetValue(pFields, pParent, pChildren);
				switch ( op )
				{
					case Operations.Add:
						leftValue = leftValue + rightValue;
						break;
					case Operations.Subtract:
						leftValue = leftValue - rightValue;
						break;
					default:
						// Multiply, Divide and Modulo give 0 here.
						return 0;
				}
				op = next.opType;
				next = next.rightExpr;
			}
			// A well-formed chain ends with None, so the accumulated value is returned.
			switch ( op )
			{
				case Operations.None:
					return leftValue;
			}
			return 0;
		}
		
		internal string getStringValue ( FieldDefn[] pFields, MessageComponents.InternalElement pParent, MessageComponents.InternalElement[] pChildren )
		{
			// Only the first term is used; any operators and later terms are ignored here.
			string value1 = leftExpr.getStringValue( pFields, pParent, pChildren );

			return value1;
		}

		internal string generateEquation()
		{
			StringBuilder value1 = new StringBuilder(leftExpr.generateEquation());
			
			if ( rightExpr != null )
			{
				// Operators other than Add and Subtract add no text between the two terms.
				switch ( opType )
				{
					case Operations.Add:
						value1.Append(" + ");
						break;
					case Operations.Subtract:
						value1.Append(" - ");
						break;
				}
				
				string expression = rightExpr.generateEquation();

				value1.Append(expression);
			}
			
			return value1.ToString();
		}

		#region Local Data

		private MultiplicativeExpression leftExpr;
		private Expression rightExpr;
		private Operations opType;

		#endregion
	}

}
