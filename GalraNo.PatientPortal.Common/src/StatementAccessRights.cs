/*
 * Sequential access levels starting at zero; they are not bit flags, so they do not combine.
 */
namespace GalraNo.PatientPortal.Common
{
   public enum StatementAccessRights
   {
      Owner= 0,
      Read = 1,
      Write = 2,
      View = 3,
      Delete = 4
   }
}
