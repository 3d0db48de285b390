/*
 * Declares a WCF contract that reads PracticePreferencesData by practice id or in full. It also
 * returns a system date as a DateTime.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPracticePreferencesDataAccess
    {

        [OperationContract]
        PracticePreferencesData Get(string practiceId);

        [OperationContract]
        IEnumerable<PracticePreferencesData> GetAll();

        [OperationContract]
        DateTime GetSystemDate();
    }
}
