// The framework's files name its one helper class under three names: GalraNo.NextMD.Core.UtilityFunctions,
// GalraNo.NextMD.UtilityFunctions and GalraNo.GaldaRel.UtilityFunctions. These pass the static members of
// the one class through to the other two names.

namespace GalraNo.NextMD
{
    public class UtilityFunctions : GalraNo.NextMD.Core.UtilityFunctions
    {
        protected UtilityFunctions()
        { }
    }
}

namespace GalraNo.GaldaRel
{
    public class UtilityFunctions : GalraNo.NextMD.Core.UtilityFunctions
    {
        protected UtilityFunctions()
        { }
    }
}
