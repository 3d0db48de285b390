/*
 * Same shape as ISurvey: a single read-only SurveyAnswer named surveyToAdd.
 */
using GalraNo.GaldaRel.Beta;

namespace GalraNo.GaldaRel.Models
{
    public interface ISurveyOptIn
    {
        SurveyAnswer surveyToAdd { get; }
    }
}
