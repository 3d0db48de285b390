/*
 * Builds a fixed, ordered catalogue of file names as QueueManagerDependency objects, each paired
 * with a true or false flag. The constructor fills the list once through BuildList. DependencyList
 * then hands every caller that same list object, so anything a caller adds, removes or reorders is
 * seen by every later reader of this instance. Nothing here reads the disk or checks that a named
 * file exists. The names are plain strings kept in source order and grouped by the inline
 * comments.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace RosettaNetworkUpdate
{
    /// <summary>
    /// Each new instance builds its own list, so two instances never share entries. The catalogue
    /// changes only by editing BuildList or by mutating the list that DependencyList returns.
    /// </summary>
    public class QueueManagerDependencyList
    {
        /// <summary>
        /// BuildList runs before the constructor returns, so DependencyList is already fully
        /// populated on any instance a caller can reach.
        /// </summary>
        public QueueManagerDependencyList()
        {
            BuildList();
        }

        /// <summary>
        /// BuildList replaces the list created by this initializer on its first line, so callers
        /// never see it. It only keeps the field non-null until BuildList runs.
        /// </summary>
        private List<QueueManagerDependency> dependencyList = new List<QueueManagerDependency>();
        /// <summary>
        /// Returns the live List itself, not a copy or a read-only wrapper. Changes made through it
        /// last for the life of this instance, so a caller that needs the untouched catalogue has
        /// to construct a new QueueManagerDependencyList.
        /// </summary>
        public List<QueueManagerDependency> DependencyList
        {
            get { return dependencyList; }
        }

        /// <summary>
        /// Appends every entry in one pass. List&lt;T&gt; keeps insertion order, so enumeration
        /// meets the executable first and then each commented group in the order written below.
        /// </summary>
        private void BuildList()
        {
            // Assigning a new list rather than clearing the old one means that, if this method ran
            // again, a reference obtained earlier from DependencyList would stay on the old list
            // and no longer reflect this object.
            dependencyList = new List<QueueManagerDependency>();
            //The Exe.
            dependencyList.Add(new QueueManagerDependency("RosettaHoldingTank.exe", false));
            //All .Net.
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Shared.v10.3.dll", true));
            // Names are bare file names with no directory, so whatever uses them must supply the
            // folder. Version text such as v10.3 is part of the string, so a file carrying another
            // version in its name is not one of these entries.
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.Misc.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinChart.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinDataSource.v10.3.dll", true));
            // UltraWinDock is the only Infragistics2 entry that passes false; every other
            // Infragistics2 name in this run passes true.
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinDock.v10.3.dll", false));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinEditors.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinExplorerBar.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinGrid.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinListView.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinSchedule.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinStatusBar.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinTabControl.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinToolbars.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.UltraWinTree.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("Infragistics2.Win.v10.3.dll", true));
            dependencyList.Add(new QueueManagerDependency("ActiveUp.Net.Common.dll", true));
            dependencyList.Add(new QueueManagerDependency("ActiveUp.Net.Mail.dll", true));
            dependencyList.Add(new QueueManagerDependency("ActiveUp.Net.Pop3.dll", true));
            // Among the AxInterop names only BIOAUTHLib passes true, while eSign3, H5ocxLib and
            // OfficeViewer pass false. The matching Interop.eSign3 and Interop.OfficeViewer
            // entries below pass false as well.
            dependencyList.Add(new QueueManagerDependency("AxInterop.BIOAUTHLib.dll", true));
            dependencyList.Add(new QueueManagerDependency("AxInterop.eSign3.dll", false));
            dependencyList.Add(new QueueManagerDependency("AxInterop.H5ocxLib.dll", false));
            dependencyList.Add(new QueueManagerDependency("AxInterop.OfficeViewer.dll", false));
            dependencyList.Add(new QueueManagerDependency("FarPoint.Excel.dll", true));
            dependencyList.Add(new QueueManagerDependency("FarPoint.Win.dll", true));
            dependencyList.Add(new QueueManagerDependency("FarPoint.Win.Spread.dll", true));
            dependencyList.Add(new QueueManagerDependency("ICSharpCode.SharpZipLib.dll", true));
            dependencyList.Add(new QueueManagerDependency("Dorrezo.Sdk.Runtime.dll", true));
            dependencyList.Add(new QueueManagerDependency("Dorrezo.Sdk.SureScripts.dll", true));
            dependencyList.Add(new QueueManagerDependency("Interop.eSign3.dll", false));
            // Interop.MSMQ and Interop.VERGENCECONTEXTORLib pass true while the other Interop
            // names in this group pass false. The flag therefore follows the individual file, not
            // the name prefix, and must be chosen for each new line on its own.
            dependencyList.Add(new QueueManagerDependency("Interop.MSMQ.dll", true));
            dependencyList.Add(new QueueManagerDependency("Interop.OfficeViewer.dll", false));
            dependencyList.Add(new QueueManagerDependency("Interop.QueryResponse.dll", false));
            dependencyList.Add(new QueueManagerDependency("Interop.VERGENCECONTEXTORLib.dll", true));
            dependencyList.Add(new QueueManagerDependency("Ionic.Zip.dll", true));
            dependencyList.Add(new QueueManagerDependency("Oracle.DataAccess.dll", true));
            dependencyList.Add(new QueueManagerDependency("SureScriptsERX.dll", true));
            // This closes the first group. Like every flag in this method, its value is only
            // handed to the QueueManagerDependency constructor; nothing in this class reads or
            // interprets it.
            dependencyList.Add(new QueueManagerDependency("Symphonia3Net.dll", true));
            //All Galrano.
            dependencyList.Add(new QueueManagerDependency("GalraNo.BizmodelWrapper.dll", true));
            // The GalraNo names run mostly alphabetically, but nothing in this class depends on
            // that order. A new entry can go anywhere in the method, and only its position in the
            // resulting list changes.
            dependencyList.Add(new QueueManagerDependency("GalraNo.BusinessEntity.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Ccow.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Contract.FinancialTransaction.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Controls.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Core.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Data.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.DataAccess.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.DataAccess.FinancialTransaction.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Dialogs.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Cache.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Controls.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Data.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Dialogs.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Documents.HighEdit.dll", true));
            // In the EMR run, Controls, ESig and Security pass false and the other EMR entries
            // pass true.
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.ESig.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Lab.BLL.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Lab.Common.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Lab.DAL.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.EMR.Security.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Engine.FinancialTransaction.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Base.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Collections.dll", true));
            // Within the Epm.Components run the flag varies entry by entry. It is false for
            // ActiveStations, Alerts.Session, CommonDialog, Insurance.EligibilityReferral,
            // Insurance.Rts, Scanner, Search.Parse, SystemForms and ZipCode, and true for the
            // rest. Copying a neighbouring line when adding a component therefore does not settle
            // the flag.
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.ActiveStations.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Alerts.AlertBox.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Alerts.Session.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.App.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.AppHelper.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.BusinessModel.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Claims.Misc.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.CommonDialog.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.EventSettings.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.FloatingStatus.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Images.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Insurance.AuthMaint.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Insurance.EligibilityReferral.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Insurance.Rts.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.ListBox.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Misc.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Odbc.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.PaymentProcessing.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Playbook.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.PopupMenu.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Scanner.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Search.Cpt4Icd9.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Search.Parse.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Search.Search.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Security.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.SignificantEvents.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.SystemForms.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Tasks.Action.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.Tasks.Misc.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.UI.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.WhoWhen.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Components.ZipCode.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Data.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Epm.Utilities.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Erx.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Hie.Configuration.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Hie.Core.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Hie.ExternalServiceTypes.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Hie.Gateway.Contracts.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Hie.Gateway.Proxy.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Ics.Components.Impersonator.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Ics.Components.SystemSetup.dll", true));
            // These two Audit entries sit out of alphabetical order. Both names are added again
            // near the end of this group, so each occurs twice in the finished list.
            dependencyList.Add(new QueueManagerDependency("GalraNo.Audit.Client.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Contract.Audit.Common.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.iFX.Core.OSHelper.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.ImagingControl.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.BusinessLogicLayer.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.Common.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.Controls.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.DataModel.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.DTL.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.IREMUpgrade.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.LabResultsEntry.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.RosettaMgr.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.TransportLayer.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Interfaces.WebServiceLayer.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Manager.EPM.FinancialTransaction.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Manager.EHR.FinancialTransaction.dll", true));
            // The NextMD entries pass true except Models and UI, which pass false.
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.ComInterop.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.CommServiceObjs.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.Contracts.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.Core.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.Data.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.Engines.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.Managers.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.Models.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.ZENDAVO.OperationManager.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.NextMD.UI.dll", false));
            // All five GalraNo.RT names pass false, the longest run of false flags inside this
            // group.
            dependencyList.Add(new QueueManagerDependency("GalraNo.RT.Client.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.RT.ComClient.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.RT.MaintenanceObject.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.RT.NPIObject.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.RT.TransactionsObject.dll", false));
            // In the Shared run, ExternalMpi, InclusionExclusionList, Insurance and PersonLookup
            // pass false; the remaining Shared entries pass true.
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.AppAccess.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.Authentication.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.Authentication.VIP.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.Compression.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.CopyFile.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.Crypto.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.ExternalMpi.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.InclusionExclusionList.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.Insurance.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.Licensing.License.dll", true));
            // This entry keeps lowercase "Galrano" exactly as written, unlike its neighbours.
            dependencyList.Add(new QueueManagerDependency("Galrano.Shared.MedNecAPI.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.MemClean.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.PermissionSets.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.PersonLookup.dll", false));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.SysInfo.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.UserSecurity.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Util.dll", true));
            // Second Add of GalraNo.Audit.Client.dll, and two lines below of
            // GalraNo.Contract.Audit.Common.dll. List<T>.Add does not check for existing items, so
            // code that walks DependencyList meets each of these names twice, both times with the
            // flag true.
            dependencyList.Add(new QueueManagerDependency("GalraNo.Audit.Client.dll", true));
            // Audit.Transport and Contract.Audit.Messaging appear only here, unlike the two Audit
            // names they are listed with.
            dependencyList.Add(new QueueManagerDependency("GalraNo.Audit.Transport.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Contract.Audit.Common.dll", true));
            dependencyList.Add(new QueueManagerDependency("GalraNo.Contract.Audit.Messaging.dll", true));
            // Last GalraNo entry. From the next group to the end of the method, every entry passes
            // false.
            dependencyList.Add(new QueueManagerDependency("GalraNo.Shared.ImGear.dll", true));
            //All DL100.
            dependencyList.Add(new QueueManagerDependency("DL100ACE.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100AdobeXMP.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100AGM.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100BIB.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100BIBUtils.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100JP2KLib.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100nserver.dll", false));
            // Entries are not limited to .dll. The .icm profiles here and the .flt and .ini files
            // in the TextControl group are listed the same way, so not every name in the list ends
            // in .dll.
            dependencyList.Add(new QueueManagerDependency("ig_cmyk_profile.icm", false));
            dependencyList.Add(new QueueManagerDependency("ig_rgb_profile.icm", false));
            dependencyList.Add(new QueueManagerDependency("kdu_v50R.dll", false));
            // Casing is stored exactly as written, for example igCORE18d beside igPDF18D. Whether
            // it matters depends on the code that compares these names with real files.
            dependencyList.Add(new QueueManagerDependency("igCORE18d.dll", false));
            dependencyList.Add(new QueueManagerDependency("igPDF18D.dll", false));
            dependencyList.Add(new QueueManagerDependency("igART18d.dll", false));
            dependencyList.Add(new QueueManagerDependency("igLZW18d.dll", false));
            dependencyList.Add(new QueueManagerDependency("igJPEG2K18d.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100PDFL.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100CoolType.dll", false));
            dependencyList.Add(new QueueManagerDependency("DL100AXE8SharedExpat.dll", false));
            //All TextControl.
            dependencyList.Add(new QueueManagerDependency("tx20_bmp.flt", false));
            dependencyList.Add(new QueueManagerDependency("tx20_css.dll", false));
            dependencyList.Add(new QueueManagerDependency("tx20_doc.dll", false));
            dependencyList.Add(new QueueManagerDependency("tx20_dox.dll", false));
            dependencyList.Add(new QueueManagerDependency("tx20_gif.flt", false));
            dependencyList.Add(new QueueManagerDependency("tx20_htm.dll", false));
            // An .ini file, added to the list in the same way as the libraries around it.
            dependencyList.Add(new QueueManagerDependency("tx20_ic.ini", false));
            dependencyList.Add(new QueueManagerDependency("tx20_jpg.flt", false));
            dependencyList.Add(new QueueManagerDependency("tx20_pdf.dll", false));
            dependencyList.Add(new QueueManagerDependency("tx20_png.flt", false));
            dependencyList.Add(new QueueManagerDependency("tx20_rtf.dll", false));
            dependencyList.Add(new QueueManagerDependency("tx20_tif.flt", false));
            dependencyList.Add(new QueueManagerDependency("tx20_xml.dll", false));
            dependencyList.Add(new QueueManagerDependency("TXDocumentServer.dll", false));
            dependencyList.Add(new QueueManagerDependency("txic.dll", false));
            dependencyList.Add(new QueueManagerDependency("txkernel.dll", false));
            dependencyList.Add(new QueueManagerDependency("txpdf.dll", false));
            dependencyList.Add(new QueueManagerDependency("TXSpell.dll", false));
            dependencyList.Add(new QueueManagerDependency("TXSpell.Windows.Forms.dll", false));
            dependencyList.Add(new QueueManagerDependency("TXTextControl.dll", false));
            dependencyList.Add(new QueueManagerDependency("TXTextControl.Server.dll", false));
            dependencyList.Add(new QueueManagerDependency("TXTextControl.Windows.Forms.dll", false));
            dependencyList.Add(new QueueManagerDependency("txtools.dll", false));
            //All gImage.
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Art.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Art.Forms.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Art.Windows.Controls.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Core.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Formats.Advanced.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Formats.Common.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Formats.Jpeg2k.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Formats.Pdf.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Formats.SimplifiedMetadata.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Formats.Vector.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Processing.Advanced.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Recognition.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Twain.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear17.Windows.Forms.dll", false));
            dependencyList.Add(new QueueManagerDependency("PrisaZa.Core.dll", false));
            dependencyList.Add(new QueueManagerDependency("PrisaZa.Windows.Forms.dll", false));
            dependencyList.Add(new QueueManagerDependency("PrisaZa.Formats.Common.dll", false));
            // These three lines are the final Adds. Unless a caller changes the list, enumerating
            // DependencyList ends on ImageGear21.Formats.Common.dll.
            dependencyList.Add(new QueueManagerDependency("ImageGear21.Core.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear21.Windows.Forms.dll", false));
            dependencyList.Add(new QueueManagerDependency("ImageGear21.Formats.Common.dll", false));
        }
    }
}
