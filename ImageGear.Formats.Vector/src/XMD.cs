/*
 * Defines a fixed set of named XMD instances, each pairing the shared group string YMD.A with a
 * name read from JZD.B. The constructor is private, so these static fields are the only instances
 * and they can be compared by reference.
 */
#pragma warning disable 1591

namespace A
{
	internal sealed class XMD
	{
		/// <summary>
		/// Static fields initialise in textual order on first use of XMD. Reading YMD.A runs YMD's
		/// own initializer first, so every group is set.
		/// </summary>
		public static readonly XMD A = new XMD(YMD.A, JZD.B(10168));
		public static readonly XMD B = new XMD(YMD.A, JZD.B(10191));
		public static readonly XMD C = new XMD(YMD.A, JZD.B(10212));
		public static readonly XMD D = new XMD(YMD.A, JZD.B(10235));
		public static readonly XMD E = new XMD(YMD.A, JZD.B(10254));
		public static readonly XMD F = new XMD(YMD.A, JZD.B(10265));
		public static readonly XMD G = new XMD(YMD.A, JZD.B(10284));
		public static readonly XMD H = new XMD(YMD.A, JZD.B(10299));
		public static readonly XMD I = new XMD(YMD.A, JZD.B(10318));
		public static readonly XMD J = new XMD(YMD.A, JZD.B(10337));
		public static readonly XMD K = new XMD(YMD.A, JZD.B(10354));
		public static readonly XMD L = new XMD(YMD.A, JZD.B(10369));
		public static readonly XMD M = new XMD(YMD.A, JZD.B(10380));

		public static readonly XMD N = new XMD(YMD.A, JZD.B(10417));
		public static readonly XMD O = new XMD(YMD.A, JZD.B(10448));
		public static readonly XMD P = new XMD(YMD.A, JZD.B(10477));
		public static readonly XMD Q = new XMD(YMD.A, JZD.B(10530));
		public static readonly XMD R = new XMD(YMD.A, JZD.B(10585));
		public static readonly XMD S = new XMD(YMD.A, JZD.B(10616));
		public static readonly XMD T = new XMD(YMD.A, JZD.B(10665));
		public static readonly XMD U = new XMD(YMD.A, JZD.B(10708));
		public static readonly XMD V = new XMD(YMD.A, JZD.B(10755));

		public static readonly XMD W = new XMD(YMD.A, JZD.B(10764));
		public static readonly XMD X = new XMD(YMD.A, JZD.B(10777));
		public static readonly XMD Y = new XMD(YMD.A, JZD.B(10788));
		public static readonly XMD Z = new XMD(YMD.A, JZD.B(10799));
		public static readonly XMD AB = new XMD(YMD.A, JZD.B(10812));

		public static readonly XMD BB = new XMD(YMD.A, JZD.B(10825));
		public static readonly XMD CB = new XMD(YMD.A, JZD.B(10838));

		public static readonly XMD DB = new XMD(YMD.A, JZD.B(10849));
		public static readonly XMD EB = new XMD(YMD.A, JZD.B(262));

		/// <summary>
		/// Both values are fixed at construction; HB returns the name and IB returns the group.
		/// </summary>
		private string group, name;
		
		private XMD(string group, string name) { this.group = group; this.name = name; }
		
		public string HB { get { return this.name; } }
		public string IB { get { return this.group; } }
	}
}
