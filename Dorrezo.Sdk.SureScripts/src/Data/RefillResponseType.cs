namespace Dorrezo.Sdk.SureScripts.Data
{
   /// <summary>
   /// Types of responses to a refill request
   /// </summary>
  public enum RefillResponseType
  {
      /// <summary>
      /// The refill is approved with all the original prescription parameters
      /// </summary>
      Approved = 0,

      /// <summary>
      /// The refill was denied
      /// </summary>
      Denied = 1,

      /// <summary>
      /// The refill is denied but a new prescription is being sent to follow this refill reply
      /// </summary>
      DeniedNewPrescriptionToFollow = 2,

      /// <summary>
      /// The refill approved but with changes mentioned in the attached messages
      /// </summary>
      ApprovedWithChanges = 3
  }
}
