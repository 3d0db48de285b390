/*
 * Reads and evaluates a chain of multiplicative operators (multiply, divide, modulo) over unary
 * operands loaded from a definition stream. Load reads one operand and then an operator byte. A
 * non-None operator means another node follows, so the chain is stored nested to the right.
 * GetValue walks that chain in a loop and folds the results from left to right. generateEquation
 * rebuilds the text by recursing down the same chain. getStringValue looks only at the first
 * operand.
 */
namespace Dravonix.Symphonia3.Definition;

using Dravonix.Symphonia3;

using SeparatorType = Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType;

sealed class MultiplicativeExpression
{
	UnaryExpression leftExpr;
	MultiplicativeExpression rightExpr;
	Expression.Operations opType;

	internal MultiplicativeExpression()
	{
		opType = Expression.Operations.None;
	}

	internal void Load(DefinitionStream stream, int version, MessageItemDefn item)
	{
		leftExpr = new UnaryExpression();
		leftExpr.Load(stream, version, item);
		// The operator byte comes right after the operand's data. It is read even for the last
		// node, where None ends the chain, so the stream stays aligned for whatever the caller
		// reads next.
		opType = (Expression.Operations) stream.ReadByte();
		if (Expression.Operations.None != opType)
		{
			rightExpr = new MultiplicativeExpression();
			rightExpr.Load(stream, version, item);
		}
	}

	internal double GetValue(FieldDefn[] pFields,
		Dravonix.Symphonia3.MessageComponents.InternalElement pParent,
		Dravonix.Symphonia3.MessageComponents.InternalElement[] pChildren)
	{
		double lRet1 = leftExpr.GetValue(pFields, pParent, pChildren);
		if (opType == Expression.Operations.None)
		{
			return lRet1;
		}
		MultiplicativeExpression lNode = this;
		while (lNode.rightExpr != null)
		{
			// The chain is stored nested to the right but evaluated left to right, so a*b/c is (a*b)/c.
			double lRet2 = lNode.rightExpr.leftExpr.GetValue(pFields, pParent, pChildren);
			// The operator is taken from the node holding the left operand. For operands 12, 4 and
			// 3 with operators / then *, lRet1 goes 12, then 3, then 9.
			lRet1 = Apply(lNode.opType, lRet1, lRet2);
			lNode = lNode.rightExpr;
		}
		return lRet1;

	}

	private static double Apply(Expression.Operations op, double lRet1, double lRet2)
	{
		switch (op)
		{
			case Expression.Operations.Multiply:
				return lRet1 * lRet2;
			case Expression.Operations.Divide:
				return lRet1 / lRet2;
			case Expression.Operations.Modulo:
				// Both operands are truncated to int before the remainder is taken, so 7.9 % 3.2
				// is computed as 7 % 3 = 1.
				return ((int)lRet1) % ((int)lRet2);
			case Expression.Operations.None:
				return lRet1;
			// An operator value outside the listed cases evaluates to 0 and does not stop
			// evaluation.
			default:return 0;

		}
	}

	internal string getStringValue(FieldDefn[] pFields,
		Dravonix.Symphonia3.MessageComponents.InternalElement pParent,
		Dravonix.Symphonia3.MessageComponents.InternalElement[] pChildren)
	{
		// Only the first operand's string is returned; any operators and right-hand operands are
		// ignored here.
		return leftExpr.getStringValue(pFields, pParent, pChildren);
	}

	internal string generateEquation()
	{
		System.Text.StringBuilder str = new System.Text.StringBuilder(leftExpr.generateEquation());
		if (rightExpr != null)
		{
			// An operator not matched here appends nothing, so the two operands' texts are joined
			// with no separator.
			switch (opType)
			{
				case Expression.Operations.Multiply:
					str.Append(" * ");
					break;
				case Expression.Operations.Divide:
					str.Append(" / ");
					break;
				case Expression.Operations.Modulo:
					str.Append(" % ");
					break;
			}
			string temp = rightExpr.generateEquation();
			str.Append(temp);
		}

		return str.ToString();

	}
}
