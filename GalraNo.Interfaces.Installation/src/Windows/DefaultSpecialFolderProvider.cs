using System;
using GalraNo.Interfaces.Installation.Contracts.Windows;

namespace GalraNo.Interfaces.Installation.Windows
{
    public class DefaultSpecialFolderProvider : ISpecialFolderProvider
    {
        public string GetDesktopPathForCurrentUser()
        {
            return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
        }
    }
}
