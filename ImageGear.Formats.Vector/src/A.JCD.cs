using System.Linq;
using System.Windows;

namespace A
{
	internal abstract class JCD : DependencyObject, System.IDisposable
	{
		protected VCD A;

			#region == Constructor ==

		protected JCD(VCD element)
		{
			this.A = element;
		} // ctor

		/// <summary>
		/// The finalizer passes false, so an override of FB must not touch other managed objects on
		/// that path.
		/// </summary>
		~JCD()
		{
			FB(false);
		} // dtor

			#endregion

			#region == Properties ==

		public VCD GB
		{
			get { return this.A; }
		}

		public virtual bool AB
		{
			get { return false; }
		}

			#endregion

			#region == Methods ==

		public virtual bool BB(CQD state)
		{
			// An element whose attribute JZD.B(1) equals JZD.B(16) is skipped; any other value,
			// including a missing one, lets it be processed.
			if (this.A.GetAttribute(JZD.B(1)) == JZD.B(16))
				return false;
			return true;
		} // BB

		public virtual void CB(CQD state)
		{
		} // CB

			#region == Copying ==

		public virtual void DB(CQD state)
		{
		} // DB

		public virtual void EB(CQD state)
		{
		} // EB

			#endregion

			#region == Helper methods ==

		public string HB()
		{
			// With no element, or an identifier that is null or only whitespace, the result is
			// empty.
			if (A == null) return string.Empty;
			string text = A.FF;
			if (text != null) text = text.Trim();
			if (string.IsNullOrEmpty(text)) return string.Empty;
			// Identifiers containing this marker are first passed through OOD.L, so the later
			// replacements see its result.
			if (text.Contains(JZD.B(25)))
				text = OOD.L(text);
			if (text.Contains(JZD.B(32)))
				text = text.Replace(JZD.B(32), JZD.B(41));
			else if (text.Equals(JZD.B(52)))
				text = JZD.B(57);
			else if (text.Equals(JZD.B(68)))
				text = JZD.B(81);

			int value;
			// An identifier that parses as a whole integer yields an empty name, as it could not
			// stand alone as a name.
			if (int.TryParse(text, out value))
			{
				return string.Empty;
			} // if
			// Colons, spaces, dots and hyphens all become underscores, so "a.b-c d" gives
			// "a_b_c_d".
			text = text.Replace(':', '_');
			text = text.Replace(' ', '_');
			text = text.Replace('.', '_');
			text = text.Replace('-', '_');
			return text;
		} // HB

		/// <summary>
		/// The static overload checks two more exact identifiers than the instance method, so the
		/// two can return different names for the same element.
		/// </summary>
		public static string HB(VCD element)
		{
			if (element == null) return string.Empty;
			string text = element.FF;
			if (text != null) text = text.Trim();
			if (string.IsNullOrEmpty(text)) return string.Empty;
			if (text.Contains(JZD.B(25)))
				text = OOD.L(text);
			if (text.Contains(JZD.B(32)))
				text = text.Replace(JZD.B(32), JZD.B(41));
			else if (text.Equals(JZD.B(96)))
				text = JZD.B(105);
			else if (text.Equals(JZD.B(52)))
				text = JZD.B(57);
			else if (text.Equals(JZD.B(68)))
				text = JZD.B(81);
			else if (text.Equals(JZD.B(130)))
				text = JZD.B(135);

			int value;
			if (int.TryParse(text, out value))
			{
				return string.Empty;
			} // if
			text = text.Replace(':', '_');
			text = text.Replace(' ', '_');
			text = text.Replace('.', '_');
			text = text.Replace('-', '_');
			return text;
		} // HB

			#endregion // Helper methods

			#endregion

			#region == IDisposable Members ==

		// Implement IDisposable.
		// Do not make this method virtual.
		// A derived class should not be able to override this method.
		public void Dispose()
		{
			FB(true);
			// This object will be cleaned up by the Dispose method.
			// Therefore, you should call GC.SupressFinalize to
			// take this object off the finalization queue 
			// and prevent finalization code for this object
			// from executing a second time.
			System.GC.SuppressFinalize(this);
		} // Dispose


		// Dispose(bool disposing) executes in two distinct scenarios.
		// If disposing equals true, the method has been called directly
		// or indirectly by a user's code. Managed and unmanaged resources
		// can be disposed.
		// If disposing equals false, the method has been called by the
		// runtime from inside the finalizer and you should not reference
		// other objects. Only unmanaged resources can be disposed.
		protected virtual void FB(bool disposing)
		{
		} // FB

			#endregion
	} // class JCD
} //namespace A
