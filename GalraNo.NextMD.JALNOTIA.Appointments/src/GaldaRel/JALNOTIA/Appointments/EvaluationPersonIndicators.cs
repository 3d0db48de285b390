using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.JALNOTIA.Appointments
{
    public enum EvaluationPersonIndicators
    {
         /// <summary>
         /// Values start at 1, so a zero value is never a valid indicator.
         /// </summary>
         Employee  = 1
        ,Dependent = 2
        /// <summary>
        /// The employee is the applicant of the evaluation request.
        /// </summary>
        ,Applicant = Employee
    };
}
