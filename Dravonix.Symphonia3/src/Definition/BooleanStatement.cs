/*
 * Reads one term of a boolean condition from a definition stream, evaluates it against a message
 * element, and renders it as readable text. Load must run before evaluate or generateEquation,
 * because it creates the Statement that both of them read. A term is one of four kinds: a
 * comparison of two operands, an IsEmpty test, an IsPresent test, or a group. A group delegates to
 * a nested BooleanExpression, which makes the structure recursive. The negation flag is applied
 * last, to whatever result the chosen kind produced.
 */
using System;
using Static = Dravonix.Symphonia3.Static;
using MessageComponents = Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Boolean expression object
	/// </summary>
	sealed internal class BooleanStatement
	{
		/// <summary>
		/// Constructor
		/// </summary>
		internal BooleanStatement()
		{
			bNot = false;
		}

		/// <summary>
		/// Load a MessageItemDefn
		/// </summary>
		/// <param name="stream">Stream to load from</param>
		/// <param name="version">Stream verion</param>
		internal void Load(DefinitionStream stream, int version)
		{
			// Both operands are created for every kind. For IsEmpty and IsPresent, operand2 keeps
			// its default Literal type and a null literal.
			statement = new Statement();
			statement.operand1 = new StatementOperand();
			statement.operand2 = new StatementOperand();

			// The first byte is the negation flag. Only the value 1 sets it, and any other value
			// leaves it false.
			int not = stream.ReadByte();
			if(not == 1)
				bNot = true;

			// The second byte selects the kind of term, which fixes the layout of the bytes that
			// follow. An unlisted value reads nothing more from the stream.
			statementType = (BooleanExpression.StatementTypes)stream.ReadByte();

			switch(statementType)
			{
				// Layout: operand1 type byte, then a path or wide string, then the operator byte,
				// then the operand2 type byte, then a path or wide string.
				case BooleanExpression.StatementTypes.Statement:
				{
					statement.operand1.opType = (BooleanExpression.StatementOperands)stream.ReadByte();
					if ( BooleanExpression.StatementOperands.Path == statement.operand1.opType )
					{
						statement.operand1.path = SymUtils.loadPath(stream);
					}
					else
					{
						statement.operand1.literal = stream.ReadWideString();
					}

					statement.binOp = (BooleanExpression.BinaryOperators) stream.ReadByte();

					statement.operand2.opType = (BooleanExpression.StatementOperands)stream.ReadByte();
					if ( BooleanExpression.StatementOperands.Path == statement.operand2.opType )
					{
						statement.operand2.path = SymUtils.loadPath( stream );
					}
					else
					{
						statement.operand2.literal = stream.ReadWideString();
					}

					break;
				}

				case BooleanExpression.StatementTypes.IsEmpty:
				case BooleanExpression.StatementTypes.IsPresent:
				{
					// Only a path follows in the stream, so operand1 is forced to Path regardless
					// of its default.
					statement.operand1.opType = BooleanExpression.StatementOperands.Path;
					statement.operand1.path = SymUtils.loadPath( stream );
					break;
				}
				case BooleanExpression.StatementTypes.Group:
				{
					statement.expr = new BooleanExpression();
					// The nested expression reads from the same stream position with the same
					// version.
					statement.expr.Load( stream, version );
					break;
				}
			}
		}

		/// <summary>
		/// Resolves each operand to a string or to a list of elements and compares them according
		/// to binOp. Path operands marked relativeToMsg resolve from the parent message instead of
		/// from pElem.
		/// </summary>
		internal bool evaluate(MessageComponents.InternalElement pElem)
		{
			bool retValue = false;

			switch(statementType)
			{
				
				case BooleanExpression.StatementTypes.Statement :
				
					// For this operator, operand2's literal is the name of a validation table in
					// the element's message set.
					if(BooleanExpression.BinaryOperators.InValTable == statement.binOp)
					{
						MessageSetDefn pMSD = pElem.MessageSetDefn;
						ValidationTableDefn pVTD = pMSD.getValidationTable( statement.operand2.literal );
					
						//If vtable defn not found then invalid input, ignore this test
						if ( pVTD != null ) 
						{
							// Every element matched by the wildcard path must pass the table. An
							// empty collection leaves the result true.
							if (BooleanExpression.StatementOperands.Path == statement.operand1.opType
								&& statement.operand1.path.hasWildcards) 
							{
								//Get all the matching elements
								IMessageElement pMgmt = pElem;
								if (statement.operand1.path.relativeToMsg)
									pMgmt = pElem.ParentMessage;
								System.Collections.IList elems = pMgmt.GetElementCollection(statement.operand1.path.path);
								retValue = true;
								foreach (IMessageElement theElem in elems)
									if (!pVTD.isValid(theElem.Value))
									{
										retValue = false;
										break;
									}
							}
							else 
							{
								// "==" or "!=" checking
								// fetch requisite element
								string leftVal = null;
								if (BooleanExpression.StatementOperands.Literal == statement.operand1.opType)
									leftVal = statement.operand1.literal;
								else 
								{
									IMessageElement pMgmt = pElem;
									if (statement.operand1.path.relativeToMsg)
										pMgmt = pElem.ParentMessage;
									// An empty path means the element itself is tested rather than
									// a child.
									IMessageElement theElem = statement.operand1.path.path.Length>0?pMgmt.GetElementAt(statement.operand1.path.path):pMgmt;
									leftVal = theElem.Value;
								}
								retValue = pVTD.isValid(leftVal);
							}
						}
						else retValue = false;
					}
				
					else if (BooleanExpression.StatementOperands.Path == statement.operand1.opType
						 && statement.operand1.path.hasWildcards
						 && BooleanExpression.StatementOperands.Path == statement.operand2.opType
						 && statement.operand2.path.hasWildcards) 
					{
						//Apply equality comparison across the group pairwise. Unequal number will return inequality.
						System.Collections.IList pLeftList, pRightList;
						if (statement.operand1.path.relativeToMsg)
							pLeftList = pElem.ParentMessage.GetElementCollection(statement.operand1.path.path);
						else
							pLeftList = pElem.GetElementCollection(statement.operand1.path.path);

						if (statement.operand2.path.relativeToMsg)
							pRightList = pElem.ParentMessage.GetElementCollection(statement.operand2.path.path);
						else
							pRightList = pElem.GetElementCollection(statement.operand2.path.path);

						// Any operator other than Equals or NotEquals yields false on every path
						// through this branch.
						if (pLeftList.Count != pRightList.Count) 
							retValue = (statement.binOp == BooleanExpression.BinaryOperators.NotEquals);
						else 
						{
							retValue = (statement.binOp == BooleanExpression.BinaryOperators.Equals);
							for (int i = 0, n = pLeftList.Count; i < n; i++) 
							{
								if(!((IMessageElement)pLeftList[i]).Value.Equals(((IMessageElement)pRightList[i]).Value))
								{
									retValue = (statement.binOp == BooleanExpression.BinaryOperators.NotEquals);
									break;
								}
							}
						}
					}
					else if (BooleanExpression.StatementOperands.Path == statement.operand1.opType
						 && statement.operand1.path.hasWildcards
						 || BooleanExpression.StatementOperands.Path == statement.operand2.opType
						 && statement.operand2.path.hasWildcards) 
					{

						//Apply equality or inequality comparison across the group - all elements must return the same boolean result.

						System.Collections.IList theList;
						string otherVal;
						if (BooleanExpression.StatementOperands.Path == statement.operand1.opType && statement.operand1.path.hasWildcards)
						{
							//Use path op1, operand2
							if (statement.operand1.path.relativeToMsg)
								theList = pElem.ParentMessage.GetElementCollection(statement.operand1.path.path);
							else
								theList = pElem.GetElementCollection(statement.operand1.path.path);
							// fetch requisite element
							if (BooleanExpression.StatementOperands.Literal == statement.operand2.opType)
								otherVal = statement.operand2.literal;
							else 
							{
								otherVal = statement.operand2.path.relativeToMsg ? pElem.ParentMessage.GetElementAt(statement.operand2.path.path).Value : pElem.GetElementAt(statement.operand2.path.path).Value;
							}
						}
						else 
						{
							//Use path op2, operand1
							if (statement.operand2.path.relativeToMsg)
								theList = pElem.ParentMessage.GetElementCollection(statement.operand2.path.path);
							else
								theList = pElem.GetElementCollection(statement.operand2.path.path);
							// fetch requisite element
							if (BooleanExpression.StatementOperands.Literal == statement.operand1.opType)
								otherVal = statement.operand1.literal;
							else 
							{
								otherVal = statement.operand1.path.relativeToMsg ? pElem.ParentMessage.GetElementAt(statement.operand1.path.path).Value : pElem.GetElementAt(statement.operand1.path.path).Value;
							}

						}

						int count = theList.Count;

						// With no matched elements, the empty list counts as equal only to an
						// empty string. For example, "" with Equals gives true, and "X" with
						// NotEquals gives true.
						if (count==0) 
						{
							if (otherVal.Length == 0)
								retValue = (statement.binOp == BooleanExpression.BinaryOperators.Equals);
							else 
								retValue = (statement.binOp == BooleanExpression.BinaryOperators.NotEquals);
						}
						else 
						{
							// With list ["X","X"] and "X", Equals gives true and NotEquals gives
							// false. One differing element reverses both results.
							retValue = (statement.binOp == BooleanExpression.BinaryOperators.Equals);
							foreach (IMessageElement theElem in theList)
							{
								if(!theElem.Value.Equals(otherVal))
								{
									retValue = (statement.binOp == BooleanExpression.BinaryOperators.NotEquals);
									break;
								}
							}
						}
					}
					else 
					{
						//"==" or "!=" checking

						// fetch requisite element
						string leftVal = null;
						if (BooleanExpression.StatementOperands.Literal == statement.operand1.opType)
							leftVal = statement.operand1.literal;
						else 
						{
							IMessageElement pMgmt = pElem;
							if (statement.operand1.path.relativeToMsg)
								pMgmt = pElem.ParentMessage;
							IMessageElement theElem = pMgmt.GetElementAt(statement.operand1.path.path);
							leftVal = theElem.Value;
						}
				
						// fetch requisite element
						string rightVal = null;
						if (BooleanExpression.StatementOperands.Literal == statement.operand2.opType)
							rightVal = statement.operand2.literal;
						else 
						{
							IMessageElement pMgmt = pElem;
							if (statement.operand2.path.relativeToMsg)
								pMgmt = pElem.ParentMessage;
							IMessageElement theElem = pMgmt.GetElementAt(statement.operand2.path.path);
							rightVal = theElem.Value;
						}

						// Both values are upper-cased first, so "abc" equals "ABC" here, unlike
						// the exact comparisons in the wildcard branches.
						bool locEq = leftVal.ToUpper().Equals(rightVal.ToUpper());

						if ( BooleanExpression.BinaryOperators.Equals == statement.binOp &&
							locEq )
						{
							retValue = true;
						}
						else if ( BooleanExpression.BinaryOperators.NotEquals == statement.binOp &&
							!locEq )
						{
							retValue = true;
						}
						else
						{
							retValue = false;
						}
					}
					
					break;
			
			
				case BooleanExpression.StatementTypes.IsEmpty:
				
					{
						IMessageElement pMgmt = pElem;
						if (statement.operand1.path.relativeToMsg)
							pMgmt = pElem.ParentMessage;
						// An empty path tests the resolved element itself.
						IMessageElement pTempElem = (statement.operand1.path.path.Length>0) ? pMgmt.GetElementAt(statement.operand1.path.path) : pMgmt;
						retValue = pTempElem.IsEmpty;
						break;
					}
				
				
				case BooleanExpression.StatementTypes.IsPresent:
				
					{
						IMessageElement pMgmt = pElem;
						if (statement.operand1.path.relativeToMsg)
							pMgmt = pElem.ParentMessage;
						IMessageElement pTempElem = (statement.operand1.path.path.Length>0) ? pMgmt.GetElementAt(statement.operand1.path.path) : pMgmt;
						retValue = pTempElem.IsPresent;
						break;
					}
				
				case BooleanExpression.StatementTypes.Group:
					retValue = statement.expr.evaluate(pElem);
					break;						
						
			}


			// Negation is applied after every kind, including groups.
			if(bNot)
				return !retValue;

			return retValue;
		}

		/// <summary>
		/// Builds display text without evaluating anything. For example, a negated Equals between
		/// path a and literal b produces "!( a  ==  b )", with doubled spaces around the operator
		/// because op already carries its own spaces.
		/// </summary>
		internal string generateEquation()
		{
			string statementEquation = null;
			if ( bNot )
			{
				statementEquation = "!";	
			}
			else
			{
				statementEquation = "";
			}

			switch ( statementType )
			{
				case BooleanExpression.StatementTypes.Statement:
				
					//Get Operand1 string
					string first;
					if ( BooleanExpression.StatementOperands.Literal == statement.operand1.opType )
					{
						first = statement.operand1.literal;
					}
					else
					{
						first = statement.operand1.path.path;
					}

					//Get Operand2 string
					string second;
					if ( BooleanExpression.StatementOperands.Literal == statement.operand2.opType )
					{
						second = statement.operand2.literal;
					}
					else
					{
						second = statement.operand2.path.path;
					}
				
					//Get Operator string
					string op;
					switch ( statement.binOp )
					{
						case BooleanExpression.BinaryOperators.Equals:
							op = " == ";
							break;
						case BooleanExpression.BinaryOperators.NotEquals:
							op = " != ";
							break;
						case BooleanExpression.BinaryOperators.InValTable:
							op = " invaltable ";
							break;
						default:
							// An unrecognised operator leaves nothing between the operands.
							op = "";
							break;
					}
					
					statementEquation = statementEquation + "( " + first + " " + op + 
						" " + second + " )";
					break;
					
				case BooleanExpression.StatementTypes.IsEmpty:
					statementEquation = statementEquation + "IsEmpty( " + 
						statement.operand1.path + " )"; 
					break;
					
				case BooleanExpression.StatementTypes.IsPresent:
					statementEquation = statementEquation + "IsPresent( " + 
						statement.operand1.path + " )";
					break;
					
				case BooleanExpression.StatementTypes.Group:
					string groupEq = statement.expr.generateEquation();
					// The nested expression's text is wrapped in parentheses so that its
					// precedence stays visible.
					statementEquation = statementEquation + "( " + groupEq + " )";
					break;
			}

			return statementEquation;
		}

		#region Local Structs and Variables

		/// <summary>
		/// Holds either a path or a literal; opType says which one evaluate and generateEquation
		/// read. The default type is Literal.
		/// </summary>
		sealed private class StatementOperand
		{
			public BooleanExpression.StatementOperands opType;

			//First option
			internal SymUtils.Path path;

			//Second Option
			internal string literal;
			
			internal StatementOperand()
			{
				opType = BooleanExpression.StatementOperands.Literal;
			}
		};

		/// <summary>
		/// operand1, operand2 and binOp are used by the Statement kind. IsEmpty and IsPresent use
		/// only operand1.path, and Group uses only expr.
		/// </summary>
		sealed private class Statement
		{
			public StatementOperand operand1;
			public StatementOperand operand2;
			public BooleanExpression.BinaryOperators binOp;
			public BooleanExpression expr;
		};

		/// <summary>
		/// Created by Load; it stays null until Load runs.
		/// </summary>
		private Statement statement;
	
		/// <summary>
		/// Set only by Load when the negation byte is 1. It inverts the result of evaluate and
		/// prefixes "!" in generateEquation.
		/// </summary>
		internal bool bNot;
		internal BooleanExpression.StatementTypes statementType;
		
		#endregion
	}

}
