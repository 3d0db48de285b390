/*
 * Declares one settable Transaction property holding an X12Item.
 */
using GalraNo.RT.TransactionsObject;

namespace GalraNo.RT.Client
{
    public interface iTransBase
    {
        #region Transaction Properties
        X12Item Transaction { get; set; }
        #endregion

    }
}
