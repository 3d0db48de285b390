/*
 * Exposes one read-only SurveyAnswer, surveyToAdd, for the caller to read.
 */
using GalraNo.GaldaRel.Beta;

namespace GalraNo.GaldaRel.Models
{
    public interface ISurvey
    {
        SurveyAnswer surveyToAdd { get; }
    }
}
