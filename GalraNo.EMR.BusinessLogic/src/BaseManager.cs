/*
 * Base for business managers, giving each instance its own new DataAccessFactory through a
 * settable property.
 */
using GalraNo.EMR.Data;

namespace GalraNo.EMR.BusinessLogic
{
    public class BaseManager
    {
        public BaseManager()
        {
            DataAccessFactory = new DataAccessFactory();
        }
        
        public BaseDataAccessFactory DataAccessFactory { get; set; }
    }
}
