using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
   /// <summary>
   /// Constraint imposed based on comparing properties.<br/>
   /// Specifically this is used when one property in an
   /// object comparing itself to anohter property in an
   /// object according to a relational operator.
   /// </summary>
   public class CompareConstraint : Constraint
   {
      private RelationalOperator _RelationalOperator;
      private MetaDataPropertyNode _Property;

      #region Public Properties
      /// <summary>
      /// The condition that must be met
      /// </summary>
      public RelationalOperator RelationalOperator
      {
         get { return _RelationalOperator; }
      }

      /// <summary>
      /// The property to compare to
      /// </summary>
      public MetaDataPropertyNode Property
      {
         get { return _Property; }
      }
      #endregion

      /// <summary>
      /// The relational operator is applied with this constraint's own property on the left and the
      /// given property on the right.
      /// </summary>
      public CompareConstraint(Severity severity,
         CodedValue customMessage,
         RelationalOperator relationalOperator,
         MetaDataPropertyNode property)
         : base(severity, customMessage)
      {
         _RelationalOperator = relationalOperator;
         // The other property is held by reference to its metadata node, not by value.
         _Property = property;
      }
   }
}
