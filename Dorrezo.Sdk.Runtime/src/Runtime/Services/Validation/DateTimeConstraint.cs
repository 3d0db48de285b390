using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
   /// <summary>
   /// Constraint imposed based on DateTime (e.g. Pharmacy's CreatedDateTime attribute) of
   /// datatype System.DateTime or Dorrezo.Sdk.Common.PartialDateTime
   /// </summary>
   public class DateTimeConstraint : Constraint
   {
      private bool _MustBeComplete;
      
      /// <summary>
      /// Get if this constraint requires this date must be complete to a day (not
      /// just truncated to a year or month).
      /// <para>
      /// Applies to both <see cref="System.DateTime"/> and
      /// <see cref="PartialDateTime"/> datatypes.
      /// </para>
      /// </summary>
      public bool MustBeComplete
      {
         get { return _MustBeComplete; }
      }

      /// <summary>
      /// Applies to both DateTime and PartialDateTime properties.
      /// </summary>
      public DateTimeConstraint(Severity severity, CodedValue customMessage, bool mustBeComplete)
         : base(severity, customMessage)
      {
         // When true, a value truncated to a year or a month fails; a value with a day and no time
         // still counts as complete.
         _MustBeComplete = mustBeComplete;
      }
   }
}
