using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;

// ReSharper disable once CheckNamespace
namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    ///     Interaction logic for AnesConAuditSections.xaml
    /// </summary>
    public partial class AnesConAuditSections
    {
        public AnesConAuditSections()
        {
            InitializeComponent();
        }

        /// <summary>
        ///     GetAnesConAuditHeader builds the Anes Con Audit header section of the report
        /// </summary>
        /// <param name="anesConAudit">object that contains all the elements of the Anes Con Audit header</param>
        /// <returns>The documents proper Anes Con Audit report section</returns>
        public Section GetAnesConAuditHeader(AnesConAudit anesConAudit)
        {
            // The title is set unconditionally, and a null or empty ReportTitle just leaves the
            // centered label blank.
            Title.Content = anesConAudit.ReportTitle;

            if (!string.IsNullOrEmpty(anesConAudit.PracticeName))
            {
                HeaderPracticeName.Content = anesConAudit.PracticeName;
            }
            else
            {//If the header is not present, hide the heading as well.
                // Hidden, unlike Collapsed, still reserves layout space, so a missing value leaves
                // a blank line rather than pulling the lines below it up. Each branch hides both
                // the value and its caption label.
                HeaderPracticeName.Visibility = Visibility.Hidden;
                LabelHeaderPracticeName.Visibility = Visibility.Hidden;
            }

            // Labels hidden here are never made visible again, so reusing this instance for
            // another audit keeps them hidden even when that audit has the value.
            if (!string.IsNullOrEmpty(anesConAudit.RptTypeDesc))
            {
                HeaderRptType.Content = anesConAudit.RptTypeDesc;
            }
            else
            {//If the header is not present, hide the heading as well.
                HeaderRptType.Visibility = Visibility.Hidden;
                LabelHeaderRptType.Visibility = Visibility.Hidden;
            }

            if (!string.IsNullOrEmpty(anesConAudit.EncounterNbr))
            {
                HeaderEncNbr.Content = anesConAudit.EncounterNbr;
            }
            else
            {//If the header is not present, hide the heading as well.
                LabelHeaderEncNbr.Visibility = Visibility.Hidden;
                HeaderEncNbr.Visibility = Visibility.Hidden;
            }

            if (!string.IsNullOrEmpty(anesConAudit.PatientName))
            {
                HeaderPatName.Content = anesConAudit.PatientName;
            }
            else
            {//If the header is not present, hide the heading as well.
                LabelHeaderPatName.Visibility = Visibility.Hidden;
                HeaderPatName.Visibility = Visibility.Hidden;
            }

            if (!string.IsNullOrEmpty(anesConAudit.RptDateTime))
            {
                HeaderRptDateTime.Content = anesConAudit.RptDateTime;
            }
            else
            {//If the header is not present, hide the heading as well.
                LabelHeaderRptDateTime.Visibility = Visibility.Hidden;
                HeaderRptDateTime.Visibility = Visibility.Hidden;
            }

            // Each getter returns a Section defined in the XAML rather than a new copy, so every
            // call hands back the same object.
            return Header;
        }

        /// <summary>
        ///     GetAnesConAuditBody builds the Anes Con Audit Detail section of the report
        /// </summary>
        /// <param name="anesConAuditDetails">list of Anes Con Audit details</param>
        /// <returns>The documents proper Anes Con Audit report section</returns>
        public Section GetAnesConAuditBody(System.Collections.Generic.List<AnesConAuditDetail> anesConAuditDetails)
        {
            // Each column is its own StackPanel, so a row lines up across columns only because
            // every column gets exactly one TextBlock per detail, in the same order. The style
            // wraps text, and a wrapped cell grows only its own column, so the columns after it
            // can drift out of line. Rows are appended, never cleared, so a second call on the
            // same instance duplicates them. An empty list leaves Detail with no rows.
            foreach (AnesConAuditDetail det in anesConAuditDetails)
            {
                var encNbrTB = new TextBlock();
                // FindResource throws if the "tbTextWithoutBorder" key is missing from the
                // control's resources.
                encNbrTB.Style = (Style)FindResource("tbTextWithoutBorder");
                encNbrTB.Text = det.EncNbr;
                EncNbrColumn.Children.Add(encNbrTB);

                var patNameTB = new TextBlock();
                patNameTB.Style = (Style)FindResource("tbTextWithoutBorder");
                patNameTB.Text = det.PatName;
                PatNameColumn.Children.Add(patNameTB);

                var superNameTB = new TextBlock();
                superNameTB.Style = (Style)FindResource("tbTextWithoutBorder");
                superNameTB.Text = det.SupervisorName;
                SupervisorNameColumn.Children.Add(superNameTB);

                var rendNameTB = new TextBlock();
                rendNameTB.Style = (Style)FindResource("tbTextWithoutBorder");
                rendNameTB.Text = det.RenderingName;
                RenderingNameColumn.Children.Add(rendNameTB);

                var auditMsgTB = new TextBlock();
                auditMsgTB.Style = (Style)FindResource("tbTextWithoutBorder");
                auditMsgTB.Text = det.AuditStatusMsg;
                AuditMsgColumn.Children.Add(auditMsgTB);


                // The order of these blocks does not set the printed column order; the Grid.Column
                // values in the XAML do.
                var conProcSupervisorTB = new TextBlock();
                conProcSupervisorTB.Style = (Style) FindResource("tbTextWithoutBorder");
                conProcSupervisorTB.Text = det.ConProcSupervisor;
                ConProcSupervisorColumn.Children.Add(conProcSupervisorTB);
                
                var simTB = new TextBlock();
                simTB.Style = (Style) FindResource("tbTextWithoutBorder");
                simTB.Text = det.SIM;
                SIMColumn.Children.Add(simTB);


                var startTimeTB = new TextBlock();
                startTimeTB.Style = (Style)FindResource("tbTextWithoutBorder");
                startTimeTB.Text = det.StartTime;
                StartTimeColumn.Children.Add(startTimeTB);

                var stopTimeTB = new TextBlock();
                stopTimeTB.Style = (Style)FindResource("tbTextWithoutBorder");
                stopTimeTB.Text = det.StopTime;
                StopTimeColumn.Children.Add(stopTimeTB);
            }
            return Detail;
        }

        /// <summary>
        ///     GetAnesConAuditImage builds the Anes Con Audit Image section of the report
        /// </summary>
        /// <param name="anesConAudit">The anesthesia data</param>
        /// <returns>The documents proper Anes Con Audit report section</returns>
        public Section GetAnesConAuditImage(AnesConAudit anesConAudit)
        {
            // The bitmap is made transparent and converted before display. When the result is
            // null, ChartImage keeps whatever Source it already had, so a reused instance can show
            // an earlier chart.
            var chartBItmp = Utilities.GetBitmapImage(Utilities.TransparentImage(anesConAudit.GanttChartBitmap, true));
            if (chartBItmp != null)
            {
                ChartImage.Source = chartBItmp;
            }
            return GanttChart;
        }

        /// <summary>
        ///     GetAnesConAuditFooter builds the Anes Con Audit Footer section of the report
        /// </summary>
        /// <param name="_pageNbr">The current page number of the Anes Con Audit report</param>
        /// <returns>The documents proper Anes Con Audit report section</returns>
        public Section GetAnesConAuditFooter(int _pageNbr)
        {
            // Only the number is set; the "Page:" caption comes from the XAML.
            PageNbr.Content = _pageNbr.ToString();
            return Footer;
        }
    }
}
