// Stand-in for the COM class QueryResponse.clsQueryResponse (the results a remote MPI returned to a query). The external
// MPI lookup (005) declares a field of this type and never creates or calls it.
namespace QueryResponse
{
    public class clsQueryResponse
    {
    }
}
