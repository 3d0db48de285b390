using GalraNo.EMR.Security;

namespace GalraNo.Dialogs
{
    /// <summary>The signed-in user's rights on one module (screen).</summary>
    public class ModuleSecuritySettings
    {
        public bool View { get; set; }
        public bool Add { get; set; }
        public bool Update { get; set; }
        public bool Delete { get; set; }
        public bool Print { get; set; }
    }

    public interface IPermissionHelper
    {
        ModuleSecuritySettings GetPharmacyModuleSecuritySettings();
    }

    /// <summary>Module rights read from the access token (SecurityHelper).</summary>
    public class PermissionHelper : IPermissionHelper
    {
        public ModuleSecuritySettings GetPharmacyModuleSecuritySettings()
        {
            int perm = SecurityHelper.GetPermission(SecurityHelper.IDDMR_PHARMACY, SecurityHelper.SCREEN);
            return new ModuleSecuritySettings
            {
                View = (perm & SecurityHelper.VIEW_PERM) != 0,
                Add = (perm & SecurityHelper.ADD_PERM) != 0,
                Update = (perm & SecurityHelper.MOD_PERM) != 0,
                Delete = (perm & SecurityHelper.DEL_PERM) != 0,
                Print = (perm & SecurityHelper.PRINT_PERM) != 0
            };
        }
    }
}
