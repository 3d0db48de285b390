/*
 * Attribute taking a string argument that its empty constructor discards, storing nothing.
 */
using System;

namespace App.Annotations
{
	public class AssemblyInfoAttribute : Attribute
	{
		public AssemblyInfoAttribute(string str)
		{

		}
	}
}
