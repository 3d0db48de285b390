/*
 * Wraps a JWD in SvgDocument. G returns a list of pages, each of which is a list of RPC items.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Markup;

namespace ImageGear.Formats.Office.Wordprocessing
{
#region Using Directives

	using System;
	using System.Windows;
	using System.Collections.Generic;

	#endregion // Using Directives.

	internal class RPC
	{
	#region Constructors

		// RPC.RPC()
		internal RPC()
		{
		} // RPC.RPC().

	#endregion // Constructors.

	#region Internal Members
	#region Internal Properties

		// RPC.SvgDocument
		internal JWD SvgDocument { get; set; }

	#endregion // Internal Properties.
	#endregion // Internal Members.

	#region Static Methods

		// RPC.G(FSC, Boolean)
		internal static List<List<RPC>> G(FSC source, Boolean flag)
		{
			// The result always holds one page with one RPC, whose SvgDocument is source.X called
			// with Size.Empty, for either value of flag.
			List<List<RPC>> pages = new List<List<RPC>>();
			Size size = source.M;
			Double scale = source.P;
			var valueR = source.R;
			var valueO = source.O;
			var valueQ = source.Q;
			List<RPC> page = new List<RPC>();
			RPC item = new RPC();
			if (flag)
			{
				item.SvgDocument = source.X(Size.Empty);
			}
			else
			{
				item.SvgDocument = source.X(Size.Empty);
			}
			page.Add(item);
			pages.Add(page);
			return pages;
		} // RPC.G().

	#endregion // Static Methods.

	} // class RPC.

} // namespace ImageGear.Formats.Office.Wordprocessing.
