using Dorrezo.Sdk.Common;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
   /// <summary>
   /// Constraint imposed based on conditions (i.e. if clause).
   /// </summary>
   public class ConditionalConstraint : Constraint
   {
      private ReadOnlyCollection<IfCondition> _Conditions;
      private ReadOnlyCollection<Constraint> _AppliedConstraints;
      private ReadOnlyCollection<Constraint> _Otherwise;

      /// <summary>
      /// A collection of conditions which when evaluated will
      /// determine if the constraints should be enforced upon the 
      /// objects associated metadata.
      /// </summary>
      public ReadOnlyCollection<IfCondition> Conditions
      {
         get { return _Conditions; }
      }

      /// <summary>
      /// A collection of constraints that need to be enforced
      /// upon the objects associated metadata based on the conditions
      /// evaluating to true.
      /// </summary>
      public ReadOnlyCollection<Constraint> AppliedConstraints
      {
         get { return _AppliedConstraints; }
      }

      /// <summary>
      /// A collection of constraints that need to be enforced
      /// upon the objects associated metadata based on the conditions
      /// evaluating to false.
      /// </summary>
      public ReadOnlyCollection<Constraint> Otherwise
      {
         get { return _Otherwise; }
      }

      /// <summary>
      /// Any of the three lists may be null; the matching property then stays null, not empty, so
      /// readers must check for null.
      /// </summary>
      public ConditionalConstraint(Severity severity,
         CodedValue customMessage,
         IList<IfCondition> conditions,
         IList<Constraint> appliedConstraints,
         IList<Constraint> otherwise)
         : base(severity, customMessage)
      {
         // Each list is wrapped, not copied, so later changes to the caller's list show through
         // the read-only view.
         if (conditions != null)
         {
            _Conditions = new ReadOnlyCollection<IfCondition>(conditions);
         }

         if (appliedConstraints != null)
         {
            _AppliedConstraints = new ReadOnlyCollection<Constraint>(appliedConstraints);
         }

         // Otherwise is null when no else branch exists, which differs from an empty branch only
         // for callers checking null.
         if (otherwise != null)
         {
            _Otherwise = new ReadOnlyCollection<Constraint>(otherwise);
         }
      }
   }
}
