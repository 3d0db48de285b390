/*
 * Base for query requests; each starts with a Leaf return type until a caller sets another.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public abstract class BaseQueryRequestBo
    {
        public QueryResponseReturnType QueryResponseReturnType { get; set; }

        protected BaseQueryRequestBo()
        {
            this.QueryResponseReturnType = QueryResponseReturnType.Leaf;
        }
    }
}
