/*
 * Service contract for building a list of error entries and turning it into a Base64 string and
 * back into bytes. AddError's optional parameters default to no extra message and no appending.
 */
using System.ServiceModel;
using System.Collections.Generic;

namespace GalraNo.RT.ErrorManager
{
    [ServiceContract(Namespace = "http://www.vendor.example")]
    public interface IModifyErrorObject
    {
        [OperationContract]
        IEnumerable<ErrorObject> AddError(IEnumerable<ErrorObject> errObj, int intErrNum, string strErrMsg = "", bool bolAppendMsg = false);
        [OperationContract]
        string EncodeErrorObject(IEnumerable<ErrorObject> objErr);
        [OperationContract]
        byte[] DecodeErrorObject(string strErrObject);
    }
}
