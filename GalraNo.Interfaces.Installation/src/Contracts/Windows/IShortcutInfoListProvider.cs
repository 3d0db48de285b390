using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.Windows
{
    /// <summary>The desktop shortcuts of one installation.</summary>
    public interface IShortcutInfoListProvider
    {
        List<ShortcutInfo> GetShortcutInfoList(RosettaInstallConfiguration configuration);
    }
}
