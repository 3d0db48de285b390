/*
 * Stores metadata and vocabulary repositories per module, both in memory and as XML files under a
 * base path built in Init. Update turns the given data into a Repository unless one is passed
 * directly. It replaces the current repository only when none exists or the new one has a later
 * LastChanged, then rewrites the module's directory with one file per resource and caches the
 * result. LoadLatest returns the cached repository or, on first access, reads every XML file in
 * the module's directory. Init should run first, because GetPath prefixes every path with the base
 * path it sets.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using System.Xml;
using System.Xml.XPath;

namespace Dorrezo.Sdk.Runtime.Services.Internal
{
    /// <summary>
    /// Simple service which handles the repositories like "valuesets", "metadata" and "codepath"
    /// 
    /// @NotThreadSafe
    /// </summary>
    internal class RepositoryService : IRepositoryService, IInitializable
    {
        /// <summary>
        /// Keyed by MakeKey, e.g. "MetaData_sales". Once an entry exists, LoadRepository never
        /// rereads the disk for that key.
        /// </summary>
        private Dictionary<string, Repository> _LoadedRepositories = new Dictionary<string, Repository>();
        private string _RepositoryPath = string.Empty;

        #region IRepositoryService implementation
        /// <see cref="IRepositoryService"/>
        public void Update(RepositoryType repositoryType, string moduleName, object xmlData, DateTime creationTime)
        {
            // A Repository passed in is used as it stands; any other input is wrapped in a new
            // repository of the requested type.
            Repository newRepository = xmlData as Repository;
            // if onle if one single resource -> build one repository for it
            if(newRepository == null)
            {
                switch(repositoryType)
                {
                    case RepositoryType.MetaData: newRepository = new MetaDataRepository(); break;
                    case RepositoryType.Vocabulary: newRepository = new CodeRepository(); break;
                }
                
                IXPathNavigable navigable = xmlData as IXPathNavigable;
                IXPathNavigable[] navigables = xmlData as IXPathNavigable[];
                string[] fileNames = xmlData as string[];
                byte[] xmlByteData = xmlData as byte[];

                // Input forms are tried in this order: a single string, an array of strings, one
                // navigable, an array of navigables, then raw XML bytes. Each string is handed to
                // AddRepositoryResource unchanged.
                if(xmlData is string)
                {
                    newRepository.AddRepositoryResource((string)(xmlData.ToString()));
                }
                else if(fileNames != null)
                {
                    for(int i=0; i < fileNames.Length; i++)
                    {
                        newRepository.AddRepositoryResource(fileNames[i]);
                    }
                }
                else if(navigable!=null)
                {
                    newRepository.AddRepositoryResource(navigable.CreateNavigator());
                }
                else if(navigables != null)
                {
                    for (int i=0; i < navigables.Length; i++)
                    {
                        newRepository.AddRepositoryResource(navigables[i].CreateNavigator());
                    }
                }
                else if(xmlByteData !=null)
                {
                    MemoryStream ms = new MemoryStream(xmlByteData);
                    XmlDocument doc = new XmlDocument();
                    // A null XmlResolver keeps XmlDocument from resolving external references such
                    // as DTDs while it parses the bytes.
                    doc.XmlResolver = null;
                    doc.Load(ms);
                    newRepository.AddRepositoryResource(doc.CreateNavigator());
                }
            }

            // The current repository comes from the cache or, if not cached yet, from disk. This
            // lets the comparison below also cover repositories written in earlier runs.
            Repository oldRepository = LoadRepository(repositoryType, moduleName);
            
            // Replacement needs a strictly later LastChanged; an equal date leaves both the cache
            // and the files unchanged.
            if (oldRepository == null || oldRepository.LastChanged < newRepository.LastChanged)
            {
                try
                {
                    string path = GetPath(repositoryType, moduleName);
                    // Old files are deleted first so the directory holds only the new resources;
                    // subdirectories are left alone.
                    if (Directory.Exists(path))
                    {
                        foreach(string file in Directory.GetFiles(path))
                        {
                            File.Delete(file);
                        }
                    }
                    else { Directory.CreateDirectory(path); }

                    IXPathNavigable[] navResources = newRepository.GetResources();
                    for (int i=0; i < navResources.Length; i++)
                    {
                        // Files are named repository_0.xml, repository_1.xml and so on, in
                        // resource order, which matches the *.xml filter LoadRepository reads.
                        XmlWriter w = XmlWriter.Create(GetPath(repositoryType, moduleName) + "repository_" + i + ".xml");
                        navResources[i].CreateNavigator().WriteSubtree(w);
                        w.Flush();
                        w.Close();
                    }
                }
                catch (Exception ex) { _Log.Warn(ex); }

                // A failure while writing files is only logged. The cache is still updated, so the
                // new repository is used for the rest of this run.
                string key = MakeKey(repositoryType, moduleName);
                if (_LoadedRepositories.ContainsKey(key))
                {
                    _LoadedRepositories[key] = newRepository;
                }
                else
                {
                    _LoadedRepositories.Add(key, newRepository);
                }

                _Log.Info("Updated " + repositoryType.ToString() + " repository to last change "
                    + newRepository.LastChanged.ToString("yyyy-MM-dd", DateTimeFormatInfo.InvariantInfo));
            }
        }

        /// <summary>
        /// see <see ref="IRepositoryService"/>
        /// </summary>
        public void Update(RepositoryType repositoryType, string moduleName, object xmlData)
        {
            Update(repositoryType, moduleName, xmlData, DateTime.MinValue);
        }

        /// <summary>
        /// see <see ref="IRepositoryService"/>
        /// </summary>
        public object LoadLatest(RepositoryType repositoryType, string moduleName)
        {
            return LoadRepository(repositoryType, moduleName);
        }

        private Repository LoadRepository(RepositoryType repositoryType, string moduleName)
        {
            string key = MakeKey(repositoryType, moduleName);
            Repository rep = null;
            if (_LoadedRepositories.ContainsKey(key)) 
            {
                rep = _LoadedRepositories[key];
            }
            else
            {
                string path = GetPath(repositoryType, moduleName);
                if (Directory.Exists(path))
                {
                    string[] fileNames =
                        Directory.GetFiles(path, "*.xml", SearchOption.TopDirectoryOnly);
                    // An existing but empty directory gives null, and nothing is cached, so the
                    // next call checks the disk again.
                    if (fileNames.Length > 0)
                    {
                        ILog log = LogManager.GetLog(this.GetType());
                        switch (repositoryType)
                        {
                            case RepositoryType.MetaData: rep = new MetaDataRepository(); break;
                            case RepositoryType.Vocabulary: rep = new CodeRepository(); break;
                        }

                        for (int i = 0; i < fileNames.Length; i++)
                        {
                            // All files in the directory are merged into one repository object.
                            rep.AddRepositoryXmlFile(fileNames[i]);
                        }

                        log.Info("Loaded " + repositoryType.ToString() + " repository. Last updated on "
                            + rep.LastChanged.ToString("yyyy/MM/dd", DateTimeFormatInfo.InvariantInfo));

                        _LoadedRepositories.Add(key, rep);
                    }
                }
            }
            return rep;
        }

        private string GetPath(RepositoryType repositoryType, string moduleName)
        {
            if (moduleName == null)
            {
                throw new ArgumentNullException("moduleName", "Parameter can not be null.");
            }
            if (moduleName.Length == 0)
            {
                throw new ArgumentException("Parameter can not be empty.", "moduleName");
            }

            return _RepositoryPath + "\\" + repositoryType.ToString().ToLower(CultureInfo.InvariantCulture) + "\\" + moduleName + "\\";
        }

        private static string MakeKey(RepositoryType repositoryType, string moduleName)
        {
            // Vocabulary with module "sales" gives the key "Vocabulary_sales".
            return repositoryType.ToString() + '_' + moduleName;
        }

        #endregion

        private static ILog _Log = LogManager.GetLog(typeof(ValidationService));

        /// <see cref="IInitializable"/>
        public void Init(ILscContext context)
        {
            // work + store repository base path
            string vendor = String.Empty, application = String.Empty, version = String.Empty;
            // Without a context the defaults apply: the application-data folder plus
            // DORREZO\SDK\repository, with an undefined subfolder.
            if (context != null)
            {
                IConfigurationService config = context.GetService(new ConfigurationServiceQualifier()) as IConfigurationService;
                _RepositoryPath = config.GetProperty("sdk.repository.target.path");
                vendor = config.GetProperty("sdk.application.vendor");
                application = config.GetProperty("sdk.application.name");
                version = config.GetProperty("sdk.application.version");
            } 
            if(String.IsNullOrEmpty(_RepositoryPath))
            {
                _RepositoryPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                        + "\\DORREZO\\SDK\\repository";
            }
            
            // additional structure (vendor + application + version!)
            if(String.IsNullOrEmpty(vendor) && 
                    String.IsNullOrEmpty(application) && 
                    String.IsNullOrEmpty(version))
            {
                _RepositoryPath+="\\undefined\\";
                return;
            }
            if(String.IsNullOrEmpty(vendor)){ vendor="undefined"; }
            if(String.IsNullOrEmpty(application)){ application="undefined"; }
            if(String.IsNullOrEmpty(version)){ version="undefined"; }
            _RepositoryPath+="\\"+vendor+"_"+application+"_"+version+"\\";
        }

    }
}
