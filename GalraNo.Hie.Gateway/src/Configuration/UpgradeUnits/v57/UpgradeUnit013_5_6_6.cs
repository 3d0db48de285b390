/*
 * Moves the codebase version from 5.6.5 to 5.6.6 and the configuration version from 0.89 to 0.90
 * without editing any document. The change is carried only by the returned activity.
 */
using System.Collections.Generic;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// To upgrade the Codebase to codebase version 
    /// </summary>
    [UpgradeAttribute("5.6.5", 0.89, "5.6.6", 0.90, Description = "Changing to codebase version (5.6.6)")]
     public class UpgradeUnit013_5_6_6: BaseUpgradeUnit
     {
         public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
         {
             // Nothing is read or written and no progress is reported. The new version is passed
             // on through UpgradeCodeBaseVersion on the single Success activity.
             return new List<UpgradeActivity> { new UpgradeActivity(ActivityIndicator.Success, 0.90, "Successfully upgraded to codeBaseVersion 5.6.6") { UpgradeCodeBaseVersion = "5.6.6" }};
         }
     
        
     }
}
