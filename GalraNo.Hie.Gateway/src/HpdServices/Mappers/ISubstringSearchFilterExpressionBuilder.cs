/*
 * Declares a builder that gathers substring criteria per attribute, turns them into a Filter, and
 * can be cleared for reuse.
 */
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public interface ISubstringSearchFilterExpressionBuilder
    {
        void AddSubstringCriteria(string attributeName, string value);
        Filter BuildExpression();
        void Clear();
    }
}
