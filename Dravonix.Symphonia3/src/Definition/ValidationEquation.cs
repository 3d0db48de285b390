/*
 * Holds one loaded expression together with an index, and evaluates it for a given parent element
 * while blocking re-entrant evaluation for that same parent. m_currentElements lists the parents
 * currently being evaluated and is guarded by lock(this). A nested request for a parent already in
 * the list returns 0 or "" instead of recursing again. The finally block removes the parent, so a
 * thrown exception does not leave it marked.
 */
namespace Dravonix.Symphonia3.Definition;

using System;
using System.Collections;
using System.Text;
using Dravonix.Symphonia3;
using Dravonix.Symphonia3.MessageComponents;

using SeparatorType = Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType;

sealed class ValidationEquation
{
	internal int m_nIndex;
	internal Expression    m_expr;
	ArrayList m_currentElements;

	internal ValidationEquation()
	{
		m_nIndex = -1;
		m_currentElements = new ArrayList();
	}

	internal void Load(DefinitionStream stream, int version, MessageItemDefn item)
	{
		m_expr = new Expression();
		// The stream holds the index as an int ahead of the expression, so this read must come
		// before m_expr.Load.
		m_nIndex = stream.ReadInt();
		m_expr.Load(stream, version, item);
	}

	internal double GetValue(FieldDefn[] pFields, InternalElement pParent,
		InternalElement[] pChildren)
	{
		double rv;
		lock(this)
		{
			// The lock covers only the check and the add, not the evaluation. Other parents can be
			// evaluated concurrently.
			if (m_currentElements.Contains(pParent))
			{
				return 0;
			}
			m_currentElements.Add(pParent);
		}
		try
		{
			rv = m_expr.GetValue(pFields, pParent, pChildren);
		}
		catch (ArgumentException)
		{
			// Only ArgumentException is turned into 0; any other exception still propagates once
			// finally has unmarked the parent.
			rv = 0;
		}
		finally
		{
			lock(this)
			{
				m_currentElements.Remove(pParent);
			}
		}
		return rv;
	}

	internal string getStringValue(FieldDefn[] pFields, InternalElement pParent,
		InternalElement[] pChildren)
	{
		string rv;
		lock(this)
		{
			if (m_currentElements.Contains(pParent))
			{
				return "";
			}
			m_currentElements.Add(pParent);
		}
		try
		{
			rv = m_expr.getStringValue(pFields, pParent, pChildren);
		}
		catch (ArgumentException)
		{
			rv = "";
		}
		finally
		{
			lock(this)
			{
				m_currentElements.Remove(pParent);
			}
		}
		return rv;
	}

	internal string generateEquation(string targetField)
	{
		// For a target field "F1" and expression text "a * b", this produces "F1 = a * b".
		StringBuilder str = new StringBuilder(targetField);
		str.Append(" = ");
		str.Append(m_expr.generateEquation());

		return str.ToString();
	}

}
