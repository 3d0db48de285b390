// Written from its callers (part 186): no file of the part holds this class. It is the Word build's
// numbering style: ONC makes one per numbering instance (w:num) with the abstract numbering (w:abstractNum)
// it names and hands out a copy per level (GetLevel); a paragraph's style keeps it as NumberingStyle. E is
// the numbering id, CurrentLevelIndex the paragraph's level, F the abstract level's definition and G the
// instance's override of that level (IcoA, VSC). H is how NVC merges two styles' numbering: like the other
// members there, the second wins when set. How a level's own paragraph and run properties become the
// paragraph mark's style (J, I) is in no file, so those stop with an error.
namespace A
{
    using System.Linq;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;

    internal class EXC
    {
        private const string NoRules = "The numbering level's paragraph-mark style (EXC.I/J) is not in the files: how a level's properties become the mark's style is missing.";

        private readonly NumberingInstance instance;
        private readonly AbstractNum abstractNum;
        private int currentLevelIndex;

        public EXC(NumberingInstance instance, AbstractNum abstractNum)
        {
            this.instance = instance;
            this.abstractNum = abstractNum;
        }

        public int E
        {
            get { return instance.NumberID.Value; }
        }

        public int CurrentLevelIndex
        {
            get { return currentLevelIndex; }
        }

        public int FirstLevelIndex
        {
            get
            {
                Level first = abstractNum.Elements<Level>().FirstOrDefault();
                return (first != null && first.LevelIndex != null) ? first.LevelIndex.Value : 0;
            }
        }

        public Level F
        {
            get { return abstractNum.Elements<Level>().FirstOrDefault(l => l.LevelIndex != null && l.LevelIndex.Value == currentLevelIndex); }
        }

        public Level G
        {
            get
            {
                LevelOverride levelOverride = instance.Elements<LevelOverride>().FirstOrDefault(o => o.LevelIndex != null && o.LevelIndex.Value == currentLevelIndex);
                return levelOverride != null ? levelOverride.Level : null;
            }
        }

        public EXC GetLevel(int ilvl)
        {
            EXC level = new EXC(instance, abstractNum);
            level.currentLevelIndex = ilvl;
            return level;
        }

        public static EXC H(EXC first, EXC second)
        {
            return second ?? first;
        }

        public NVC J(NVC paragraphStyle, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static void I(NVC paragraphStyle, NVC paragraphMarkStyle)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}
