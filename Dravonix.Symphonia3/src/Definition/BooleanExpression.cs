/*
 * Holds a boolean condition as a chain leaning right: each node has a left conjunction term and,
 * when its operator is not Noop, the rest of the chain in rightExpr. Load reads the left term, one
 * operator byte and then, recursively, the remainder, so the serialized operators fix the length
 * of the chain. evaluate and generateEquation walk the same chain, one to get a truth value for an
 * element and the other to rebuild its text.
 */
namespace Dravonix.Symphonia3.Definition {
	using System;
	using System.Text;

	using Dravonix.Symphonia3.MessageComponents;
	using Dravonix.Symphonia3.Parser;

	internal sealed class BooleanExpression
	{
		internal enum Operators { Noop = 0, And, Or, Nor, Nand, Xor, Nxor};
		internal enum BinaryOperators { Equals, NotEquals, InValTable};
		internal enum StatementOperands { Literal, Path}
		internal enum StatementTypes { IsEmpty, IsPresent, Group, Statement};

		public BooleanAndExpression leftExpr;
		public BooleanExpression rightExpr;

		public Operators opType;

		public static readonly byte PT_RelativeToMsg = 1;
		public static readonly byte PT_WildcardsPresent = 2;

		internal BooleanExpression()
		{
			opType = Operators.Noop;
		}

		internal void Load(DefinitionStream stream, int version)
		{
			this.leftExpr = new BooleanAndExpression();
			this.leftExpr.Load(stream, version);
			// A Noop byte ends the chain here; any other value means another expression follows in
			// the stream.
			this.opType = (Operators)stream.ReadByte();
			if(this.opType != Operators.Noop)
			{
				this.rightExpr = new BooleanExpression();
				this.rightExpr.Load(stream, version);
			}
		}

		internal bool evaluate(InternalElement pElem)
		{
			// An ArgumentException from either side makes the whole condition evaluate to false
			// rather than propagate.
			try
			{
				bool bOk = this.leftExpr.evaluate(pElem);
				bool result = false;
				if(this.rightExpr != null)
					result = this.rightExpr.evaluate(pElem);
					
				switch(this.opType)
				{
				case Operators.Or:
					return result ? result : bOk;

				case Operators.Nor:
					return !result && !bOk;

				case Operators.Xor:
					return (result && bOk) || (!result && !bOk);

				case Operators.Nxor:
					return !(result && bOk) && (result || bOk);

				default:
				case Operators.Noop:
				case Operators.And:
					return bOk;
				}
			}
			catch(ArgumentException)
			{
				return false;
			}
		}

		internal string generateEquation()
		{
			string leftString = this.leftExpr.generateEquation();
			// With no right side, only the left term's text is returned and no operator word is
			// added.
			if(this.rightExpr != null)
			{
				StringBuilder buffer = new StringBuilder(leftString);

				switch(this.opType)
				{
				case Operators.Or:
					buffer.Append(" or ");
					break;

				case Operators.Nor:
					buffer.Append(" nor ");
					break;

				case Operators.Xor:
					buffer.Append(" xor ");
					break;

				case Operators.Nxor:
					buffer.Append(" nxor ");
					break;
				
				}

				buffer.Append(this.rightExpr.generateEquation());
				return buffer.ToString();
			}
			return leftString;
		}
	}
}
