using System.Collections.Generic;
using System.Collections.ObjectModel;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
   /// <summary>
   /// Constraint imposed based on <see cref="CodedValue"/> (e.g. Pharmacy's Dose UomCodedValue attribute).
   /// </summary>
   [System.Serializable]
   public class CodedValueConstraint : Constraint
   {
      private bool _Strict;
      private bool _OnlySubsetAllowed;
      private ReadOnlyCollection<CodedValue> _AllowedSubset;

      #region Public Properties
      /// <summary>
      /// Determines wether to perform strict checking (e.g. do translations)
      /// </summary>
      public bool Strict
      {
         get { return _Strict; }
      }


      /// <summary>
      /// Is this constraint requiring a particular subset ?
      /// </summary>
      public bool OnlySubsetAllowed
      {
         get { return _OnlySubsetAllowed; }
      }

      /// <summary>
      /// If <see cref="OnlySubsetAllowed"/> is <c>true</c> this is the subset of
      /// allowed values, otherwise this will be <c>null</c>.
      /// </summary>
      public ReadOnlyCollection<CodedValue> AllowedSubset
      {
         get { return _AllowedSubset; }
      }
      #endregion

      #region Internal Constructors
      /// <summary>
      /// Only creatable inside this assembly, so constraints of this kind come from internal
      /// metadata loading.
      /// </summary>
      internal CodedValueConstraint(
         Severity severity, CodedValue customMessage, bool strict, IList<CodedValue> allowedSubset
      )
         : base(severity, customMessage)
      {
         _Strict = strict;

         //determine if only a subset of allowed coded values
         _OnlySubsetAllowed = ((allowedSubset != null) && (allowedSubset.Count > 0));
         if (_OnlySubsetAllowed)
         {
            // The wrapper is a read-only view over the caller's list, so later changes to that
            // list show through.
            _AllowedSubset = new ReadOnlyCollection<CodedValue>(allowedSubset);
         }
      }
      #endregion
   }
}
