/*
 * Holds one character range read from a definition stream, with its start and end codes and
 * whether characters in it are allowed.
 */
namespace Dravonix.Symphonia3.Definition
{
	internal sealed class CharacterRange
	{
		#region private fields
		private bool		m_bAllowed;
		private int			m_cStart;
		private int			m_cEnd;
		#endregion

		#region public properties

		internal bool IsAllowed
		{
			get { return m_bAllowed; }
		}

		internal int Start
		{
			get { return m_cStart; }
		}

		internal int End
		{
			get { return m_cEnd; }
		}
		#endregion


		internal CharacterRange() 
			: base()
		{
		}

		internal void load(DefinitionStream stream, int version)
		{
			// IsAllowed holds the negation of the boolean read.
			m_bAllowed = !stream.ReadBoolean();
			m_cStart = stream.ReadInt();
			m_cEnd = stream.ReadInt();
		}
	}
}
