using Dorrezo.Sdk.Common;
using System.Collections.ObjectModel;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
   /// <summary>
   /// Constraint imposed based on Enum.
   /// </summary>
   public class EnumConstraint : Constraint
   {
      private ReadOnlyCollection<string> _AllowedLiterals;

      /// <summary>
      /// The set of enum literals allowed for this Property
      /// </summary>
      public ReadOnlyCollection<string> AllowedLiterals
      {
         get { return _AllowedLiterals; }
      }

      /// <summary>
      /// The order of the literals is kept as given.
      /// </summary>
      public EnumConstraint(Severity severity, CodedValue customMessage, string[] allowedLiterals)
         : base(severity, customMessage)
      {
         // A null array makes the ReadOnlyCollection constructor throw ArgumentNullException; the
         // array is wrapped, not copied, so edits to it show through.
         _AllowedLiterals = new ReadOnlyCollection<string>(allowedLiterals);
      }
   }
}
