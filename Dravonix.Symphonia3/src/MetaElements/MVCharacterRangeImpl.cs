namespace Dravonix.Symphonia3.MetaElements;

using Dravonix.Symphonia3.Definition;

// this entire class was added as an afterthought...that's why it sucks so bad
sealed class MVCharacterRangeImpl : IMVCharacterRange
{
	CharacterRange m_range;
	public bool IsAllowed
	{
		get
		{
			return m_range.IsAllowed;
		}
	}

	public SeparatorType StartChar
	{
		get
		{
			// The range bounds are cast straight to SeparatorType, with no check that the values
			// are valid members.
			return (SeparatorType) m_range.Start;
		}
	}

	public SeparatorType EndChar
	{
		get
		{
			return (SeparatorType) m_range.End;
		}
	}

	internal MVCharacterRangeImpl(CharacterRange range)
	{
		m_range = range;
	}
}
