/*
 * Set-only data contracts for the DUR suppression views. The drug-to-allergy, drug-to-drug and
 * drug-to-problem views each receive their model plus a map of int keys to medication names. The
 * geriatric and pediatric views receive precaution collections.
 */
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public interface IDrug2AllergyDURView : IView
    {
        Drug2AllergyModel InteractionsData { set; }
        Dictionary<int, string> MedNameLst { set; }
    }

    public interface IDrug2DrugDURView : IView
    {
        Drug2DrugDurModel InteractionsData { set; }
        Dictionary<int, string> MedNameLst { set; }
    }

    public interface IDrug2ProblemDURView : IView
    {
        Drug2ProblemDurModel ContraindicationsData { set; }
        Dictionary<int, string> MedNameLst { set; }
    }

    public interface IGerDURView : IView
    {
        GerDurModelCollection GerPrecautionsLevelData { set; }
    }

    public interface IPedDURView : IView
    {
        PedDurModelCollection PedPrecautionsLevelData { set; }
    }
}
