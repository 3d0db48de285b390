/*
 * Holds one link in a chain of boolean terms joined by and or nand. The chain is loaded
 * recursively from a definition stream and evaluated against an element. Each link has a
 * BooleanStatement on the left and, unless its operator is Noop, another link on the right. The
 * chain therefore nests to the right, and both evaluate and generateEquation recurse down it.
 */
using Dravonix.Symphonia3.Resource;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition
{
	internal sealed class BooleanAndExpression
	{
		internal BooleanAndExpression()
		{
			opType = BooleanExpression.Operators.Noop;
		}

		public void Load(DefinitionStream stream, int version)
		{
			leftExpr = new BooleanStatement();
			leftExpr.Load(stream, version);

			// A Noop operator byte ends the chain; any other value means the stream carries
			// another link straight after this one.
			opType = (BooleanExpression.Operators)stream.ReadByte();
			if (opType != BooleanExpression.Operators.Noop)
			{
				rightExpr = new BooleanAndExpression();
				rightExpr.Load(stream, version);
			}
		}

		public bool evaluate(InternalElement pElem)
		{
			bool leftResult = leftExpr.evaluate(pElem);
			bool rightResult = false;
			if (rightExpr != null)
				rightResult = rightExpr.evaluate(pElem);

			// Both sides are already evaluated, and the right side is the whole remaining chain,
			// so A and B nand C yields A and (B nand C).
			switch (opType)
			{
					case BooleanExpression.Operators.And:
						if (leftResult == false)
							return false;

						return rightResult;

					case BooleanExpression.Operators.Nand:
						if (leftResult == false || rightResult == false)
							return true;
						else
							return false;

					case BooleanExpression.Operators.Noop:
						return leftResult;

			}
			return leftResult;
		}

		public string generateEquation()
		{
			//
			// Always left with a BooleanStatement
			//
			string retval = leftExpr.generateEquation();
			// 
			// Add operator if there is a right expression.
			//
			if (rightExpr != null)
			{
				System.Text.StringBuilder sb =
					new System.Text.StringBuilder(retval);
				
				switch(opType)
				{
					case BooleanExpression.Operators.And:
						sb.Append(" and ");
						break;
					case BooleanExpression.Operators.Nand:
						sb.Append(" nand ");
						break;
				}
				sb.Append(rightExpr.generateEquation());
				return sb.ToString();
			}
			else
			{
				return retval;
			}
		}
		public BooleanStatement leftExpr;
		public BooleanAndExpression rightExpr;
		public BooleanExpression.Operators opType;
	}
}
