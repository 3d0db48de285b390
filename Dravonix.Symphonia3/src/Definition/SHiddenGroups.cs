namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Per-child span counts for hidden groups; each defaults to 1, meaning the child spans only
	/// itself.
	/// </summary>
	internal sealed class SHiddenGroups
	{
		internal SHiddenGroups(int numItems)
		{
			arrChildren = new int[numItems];		
			for (int i=0; i<numItems; ++i)
				arrChildren[i] = 1;

		}
		
		internal int			nNumHiddenGroups;
		internal int			nTotalChildren;	// number of children spanned
		internal int[]			arrChildren;	// have to store for max children (descendents included) per group
	}
}
