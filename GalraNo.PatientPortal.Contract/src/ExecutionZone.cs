namespace GalraNo.PatientPortal.Contract
{
   /// <summary>
   /// contains execution zone; either Portal (native portal user) or OnSite (on-site mu2 user)
   /// used to initialize MPI for mu2
   /// </summary>
   public enum ExecutionZone
   {
      /// <summary>
      /// indicates NGWeb user 
      /// </summary>
      Portal = 0,

      /// <summary>
      /// indicates on site mu2 user 
      /// </summary>
      OnSite = 1
   }
}
