/*
 * Upgrades an HIE Gateway install from the console. It backs up the existing install directory
 * recorded in the registry, runs one or two MSI packages through msiexec, then copies the old
 * web.config and the hie/rhio config it references back over the fresh install. Finally it runs a
 * configuration upgrade on the restored web.config. A "Launched" registry value exists only while
 * this runs. Later paths are built by appending file names directly to the registry's install
 * directory, so they resolve only if that value ends in a separator.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core;
namespace GalraNo.Hie.Gateway.Setup
{
    internal class Program
    {
        private static void Main(String[] args)
        {
            // With no argument both packages are installed.
            Boolean installGcw = true;
            Boolean installGateway = true;
            if(args.Length > 0)
            {
                // The comparisons are case-sensitive, so "Help" is not treated as a help request
                // and falls through to the selection below.
                if(args[0].Equals("?") || args[0].Equals("h") || args[0].Equals("help"))
                {
                    Console.WriteLine("Accepted command line parameters are installGcw to install only HIE GCW or installGateway to install only HIE Gateway");
                    Console.WriteLine("Press any key to continue");
                    Console.ReadLine();
                    return;
                }
                // Any non-help argument selects at most one package. An unrecognised argument sets
                // both flags false, so no MSI runs, but backup, restore and upgrade still proceed.
                installGcw = args[0].Equals("installGcw");
                installGateway = args[0].Equals("installGateway");
            }

            try
            {
                // This marker is set before any other work, and the finally block removes it even
                // when a step throws.
                WinRegistryManager.Set("Launched", "1");
                String hieGatewayInstallDir = WinRegistryManager.Get("HIEGatewayInstallDir");
                if(!String.IsNullOrEmpty(hieGatewayInstallDir))
                {
                    Console.WriteLine("Previous HIEGateway installation detected at '{0}'", hieGatewayInstallDir);
                    var sourceDir = new DirectoryInfo(hieGatewayInstallDir);
                    // A backup is taken only when the old directory still holds a web.config.
                    // Otherwise the restore step may pick up a backup folder left by an earlier
                    // run.
                    if(sourceDir.Exists && File.Exists(sourceDir.FullName + "\\web.config"))
                    {
                        // The backup is a sibling of the install directory, suffixed with the
                        // current file time, so each run creates a new folder instead of
                        // overwriting an older backup.
                        String backupDirPath = sourceDir.Parent.FullName + "\\HIEGateway_Backup_" + DateTime.Now.ToFileTime();
                        var backupDir = new DirectoryInfo(backupDirPath);
                        CopyAll(sourceDir, backupDir);
                    }
                    else
                    {
                        Console.WriteLine("Previous HIEGateway directory does not exist at '{0}'", hieGatewayInstallDir);
                    }
                }

                // This blocks until every selected msiexec run has exited, so the installed files
                // are in place before the restore reads them.
                StartInstallProcess(installGateway, installGcw);
                                    
                // The install directory is read from the registry again after the installers have
                // run.
                String webConfigPath = String.Format("{0}web.config", WinRegistryManager.Get("HIEGatewayInstallDir"));
                RemoveReadOnlyAttribute(webConfigPath);
                Console.WriteLine("Removed read only attribute from web.config");
                // The restore must come before the upgrade, because it replaces the freshly
                // installed web.config that the upgrade then rewrites.
                RestorePreviousConfig();
                
                Console.WriteLine("Executing Configuration Upgrade");
                RunConfigUpgrade(webConfigPath);
            }
            catch(Exception exception)
            {
                // Exceptions are only printed and not rethrown, so any step after the failing one
                // is skipped.
                Console.WriteLine("Unexpected exception: {0}\n{1}", exception.Message, exception.StackTrace);
            }
            finally
            {
                WinRegistryManager.Delete("Launched");
                Console.WriteLine("HIE Gateway installation finished. Press any key to continue.");
                Console.ReadLine();
            }
        }

        /// <summary>
        /// Picks the newest backup beside the install directory and restores the hie/rhio config
        /// first, then web.config, into the new install.
        /// </summary>
        private static void RestorePreviousConfig()
        {
            //this is the folder that contains the new version's web.config file.
            String newVersionSetupDir = WinRegistryManager.Get("HIEGatewayInstallDir");
            String webConfigPath = String.Format("{0}web.config", newVersionSetupDir);
            var newSetupDir = new DirectoryInfo(newVersionSetupDir);
            // A missing install directory after the installers ran is reported as an aborted
            // installation.
            if(!newSetupDir.Exists)
            {
                Console.WriteLine("Installation was aborted.");
                return;
            }
            //HIEGateway_Backup_dir of the most recently backed up web.config (if multiple upgrades have been attempted.)
            DirectoryInfo latestBackupDir = newSetupDir.Parent.GetDirectories("HIEGateway_Backup_*").OrderByDescending(d => d.LastWriteTime).FirstOrDefault();
            if(latestBackupDir != null && latestBackupDir.Exists)
            {
                //this is the folder that contains the web.config file of the older version.
                FileInfo webFile = latestBackupDir.GetFiles("web.config").FirstOrDefault();
                if(webFile != null)
                {
                    if(webFile.Exists)
                    {
                        // This reads the backup's web.config, so it runs before that file is
                        // copied over the new one.
                        RestoreRhioConfig(newVersionSetupDir, latestBackupDir, webFile);
                        File.Copy(webFile.FullName, webConfigPath, true);
                        Console.WriteLine("Restored web.config from {0}", webFile.FullName);
                        // The copy can carry the backup's read-only flag, so it is cleared again
                        // on the destination.
                        RemoveReadOnlyAttribute(webConfigPath);
                        Console.WriteLine("Removed read only attribute from web.config");
                    }
                    else
                    {
                        Console.WriteLine("Configuation file not found in {0}", webFile.FullName);
                    }
                }
                else
                {
                    Console.WriteLine("Configuation file not found");
                }
            }
            else
            {
                Console.WriteLine("No backup directory found.");
            }
        }

        /// <summary>
        /// Reads the HieConfigPath appSetting from the backup web.config and resolves its value
        /// against both directories. For example, value "RHIOconfig.xml" with install dir "D:\Gw\"
        /// gives destination "D:\Gw\RHIOconfig.xml" and source "&lt;backup&gt;\RHIOconfig.xml".
        /// </summary>
        private static void RestoreRhioConfig(String newVersionSetupDir, DirectoryInfo latestBackupDir, FileInfo configFile)
        {
            //look for key="HieConfigPath" value="RHIOconfig.xml" which is the path to the hie config file (RHIOconfig.xml)
            var xmlDoc = XDocument.Load(configFile.FullName);
            // The XPath matches only a configuration root without an XML namespace. If nothing
            // matches, nothing is restored and no message is printed.
            XElement hieConfigPathElement = xmlDoc.XPathSelectElement("/configuration/appSettings/add[@key=\"HieConfigPath\"]");
            if(hieConfigPathElement != null)
            {
                XAttribute hieConfigPathAttr = hieConfigPathElement.Attribute("value");
                // A missing or empty value silently skips the restore.
                if(hieConfigPathAttr != null && !String.IsNullOrEmpty(hieConfigPathAttr.Value))
                {
                    //this is the path where the default HIE config file (RHIOconfig.xml) from the new install package will be overwritten by the customer's RHIOconfig.xml
                    String newHieConfigFilePath = String.Format("{0}{1}", newVersionSetupDir, hieConfigPathAttr.Value);
                    
                    //this is the path to the customer's RHIOconfig.xml
                    String backupHieConfigFilePath = String.Format("{0}\\{1}", latestBackupDir.FullName, hieConfigPathAttr.Value);
                    Console.WriteLine("Removed read only attribute from  hie/rhio config: " + backupHieConfigFilePath);
                    RemoveReadOnlyAttribute(backupHieConfigFilePath);

                    Console.WriteLine("Restoring hie/rhio config from {0} to {1}", backupHieConfigFilePath, newHieConfigFilePath);
                    // If the backup file is missing, this throws into Main's catch, which skips
                    // the web.config restore and the upgrade.
                    File.Copy(backupHieConfigFilePath, newHieConfigFilePath, true);
                    Console.WriteLine("Restored hie/rhio config from {0} to {1}", backupHieConfigFilePath, newHieConfigFilePath);
                    RemoveReadOnlyAttribute(newHieConfigFilePath);
                    Console.WriteLine("Removed read only attribute from  hie/rhio config: " + newHieConfigFilePath);
                }
            }
        }

        /// <summary>
        /// Copies the newly installed Gateway assembly beside the setup executable, loads it by
        /// name, and upgrades the config with it. When the result status is not None, an HTML
        /// report is written to the working directory and opened.
        /// </summary>
        private static void RunConfigUpgrade(String configFilePath)
        {
            String gatewayAssemblyPath = String.Format("{0}bin\\GalraNo.Hie.Gateway.dll", WinRegistryManager.Get("HIEGatewayInstallDir"));
            // The copy lets Assembly.Load by name resolve the Gateway assembly from the
            // application's own directory.
            String tempGatewayAssemblyPath = String.Format("{0}\\GalraNo.Hie.Gateway.dll", Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));
            if(File.Exists(gatewayAssemblyPath))
            {
                File.Copy(gatewayAssemblyPath, tempGatewayAssemblyPath, true);
            }
            else
            {
                Console.WriteLine("{0} not found.", gatewayAssemblyPath);
                return;
            }
            var upgradeMgr = new HieGatewayConfigUpgradeMgr(configFilePath, Assembly.Load(new AssemblyName("GalraNo.Hie.Gateway")));
            UpgradeResult results = upgradeMgr.Upgrade();
            // A None status produces no report.
            if(results.Status != UpgradeResult.UpgradeResultStatus.None)
            {
                String rendered = results.RenderedReport;
                String reportPath = String.Format("HieGatewayUpgradeReport{0}.htm", DateTime.Now.ToFileTime());
                using(StreamWriter writer = File.CreateText(reportPath))
                {
                    writer.Write(rendered);
                }
                // Starting a file path opens the report with its associated program.
                Process.Start(reportPath);
            }
        }

        /// <summary>
        /// A single Process object is reused. The GCW package runs first, then the Gateway package
        /// with new arguments, and each waits for exit before continuing.
        /// </summary>
        private static void StartInstallProcess(Boolean installGateway, Boolean installGcw)
        {
            var installProcess = new Process
                {
                    EnableRaisingEvents = false,
                    StartInfo =
                        {
                            FileName = "msiexec",
                            Arguments = "/i \"" + Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\HIEGatewayAdminSetup.msi\"  REINSTALLMODE=amus /log  HIEGatewayAdminSetup.log"
                        }
                };

            if(installGcw)
            {
                installProcess.Start();
                installProcess.WaitForExit();
            }
            if(installGateway)
            {
                installProcess.StartInfo.Arguments = "/i \"" + Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\HIEGatewaySetup.msi\"  REINSTALLMODE=amus /log HIEGatewaySetup.log";
                installProcess.Start();
                installProcess.WaitForExit();
            }
        }

        /// <summary>
        /// Copies a directory tree recursively. It creates the target if needed and overwrites
        /// files that already exist there.
        /// </summary>
        private static void CopyAll(DirectoryInfo source, DirectoryInfo target)
        {
            if(source == null)
            {
                throw new ArgumentNullException("source");
            }
            if(target == null)
            {
                throw new ArgumentNullException("target");
            }
            if(!Directory.Exists(target.FullName))
            {
                Directory.CreateDirectory(target.FullName);
            }
            foreach (FileInfo fi in source.GetFiles())
            {
                Console.WriteLine("Copying {0}\\{1}", target.FullName, fi.Name);
                fi.CopyTo(Path.Combine(target.ToString(), fi.Name), true);
            }
            foreach (DirectoryInfo diSourceSubDir in source.GetDirectories())
            {
                DirectoryInfo nextTargetSubDir = target.CreateSubdirectory(diSourceSubDir.Name);
                CopyAll(diSourceSubDir, nextTargetSubDir);
            }
        }

        private static void RemoveReadOnlyAttribute(String filePath)
        {
            if(filePath == null)
            {
                throw new ArgumentNullException("filePath");
            }
            if(File.Exists(filePath))
            {
                // The mask clears only the read-only bit and keeps the file's other attributes. A
                // missing file is skipped without error.
                File.SetAttributes(filePath, File.GetAttributes(filePath) & ~FileAttributes.ReadOnly);
            }
        }
    }
}
