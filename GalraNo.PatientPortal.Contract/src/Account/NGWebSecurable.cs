/*
 * Holds securable identifiers as GUID strings under named constants. Because they are const, each
 * value is copied into any assembly that uses it at compile time, so a change here takes effect
 * there only after that assembly is rebuilt.
 */
namespace GalraNo.PatientPortal.Contract.Account
{
   /// <summary>
   /// Placeholder for securable GUIDS for NGWeb
   /// </summary>
   public class NGWebSecurable
   {
      /// <summary>
      /// These values are strings, not Guid, so code that compares them with Guid ids must parse
      /// them or compare text, and ordinal text comparison is case sensitive.
      /// </summary>
      public const string SecurableOwner = "DAA7EB16-F222-42D3-9143-B427D79865FE";
      public const string SecurableFullAccess = "2704CE84-C8A7-42E8-9E59-88391CFB9795";
      public const string SecurableAppointments = "7968FC2B-8F08-4F4F-812F-3F2FAFCA9A72";
      public const string SecurableDocuments = "134EA42E-6B36-4EAA-9908-54C7C0C619C5";
      public const string SecurableStatements = "B9C35BC2-580E-4784-94AB-5F634FD7DFFC";
      public const string SecurableMedications = "DEDC2DB4-AA1B-4DF9-B1CC-996D87E593CD";
      public const string SecurableMessages = "62518282-A294-4D67-91EA-B8AA410286B9";
      public const string SecurableTemplates = "B155A793-291F-4767-AABC-2516EE4D3423";
      public const string SecurableIMH = "6260F97E-E23C-43D8-9308-A47B9022B60D";
      public const string SecurableProfile = "3424704C-741B-4731-A5CC-77EDB98B02A0";
      public const string SecurablePHR = "B66C1AB4-98F5-45E9-B204-815324BB235E";
   }
}
