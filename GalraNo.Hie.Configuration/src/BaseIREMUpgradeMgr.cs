/*
 * Base for upgrading an IREM given as a string. The constructor loads it through
 * IRemDocumentRepository into Documents. After the upgrade, the result is stamped with the last
 * activity's versions and a status. Unlike the agents config manager it writes nothing back;
 * callers read the upgraded text through the IREM property.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    public abstract class BaseIREMUpgradeMgr : BaseUpgradeMgr
    {
        protected readonly string irem;
        private readonly IDocumentRepository documentRepository;

        protected BaseIREMUpgradeMgr(string irem, Assembly assembly) 
            : this(irem,assembly,null)
        {
        }

        protected BaseIREMUpgradeMgr(string irem, Assembly assembly, BackgroundWorker backgroundWorker)
            : base(assembly, backgroundWorker, new IRemUpgradeUnitLoader(assembly))
        {
            if (irem == null)
            {
                throw new ArgumentNullException("irem");
            }
            this.irem = irem;
            // The repository is used only for loading; ToList materialises the documents during
            // construction.
            documentRepository = new IRemDocumentRepository();
            //load documents
            Documents = documentRepository.Load(irem).ToList();
        }

        protected override void PostUpgradeProcessing(UpgradeResult upgradeResult)
        {
            //stamp upgraded to values
            if (upgradeResult.UpgradeActivities.Count > 0)
            {
                upgradeResult.UpgradedToVersion = upgradeResult.UpgradeActivities.Last().UpgradeVersion;
                upgradeResult.UpgradedToCodeBase = upgradeResult.UpgradeActivities.Last().UpgradeCodeBaseVersion;

                //set status
                SetStatusFromUpgradeActivities(upgradeResult);
            }
        }

        public string IREM
        {
            get
            {
                // Returns the first document's ToString text, or an empty string when Documents is
                // null or empty.
                if (!Documents.IsNullOrEmpty())
                {
                    return Documents.First().Document.ToString();
                }
                return "";
            }
        }
    }
}
