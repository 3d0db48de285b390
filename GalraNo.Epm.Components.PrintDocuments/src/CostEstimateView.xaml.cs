/*
 * Splits cost estimate details into pages of at most 30 lines. For each page it decides whether
 * the subtotal and signature footer still fit below the body, based on how many lines the page
 * holds. A list of CostEstPage plans is built first. If the last planned page lacks a footer, a
 * closing page is appended. Each plan is then rendered into the XAML's flowDocument in the order
 * header, body, subtotal, footer. GetDetailPage builds each body section and reports the next
 * start index and the line count.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Templates;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for CostEstimateView.xaml
    /// </summary>
    public partial class CostEstimateView : UserControl
    {
        /// <summary>
        /// GetDetailPage stops after this many detail lines for one page.
        /// </summary>
        private const int _maxLinesPerPage = 30;
        /// <summary>
        /// A page with more than 10 lines and at most this many gets the subtotal but not the
        /// footer.
        /// </summary>
        private const int _maxLinesForSubTotalSection = 25;
        /// <summary>
        /// A page with this many lines or fewer has room for both the subtotal and the footer.
        /// </summary>
        private const int _maxLinesForSubTotalAndFooter = 10;

        public CostEstimateView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Binds the flow document model to the control
        /// </summary>
        /// <param name="costEstimate"></param>
        /// <returns></returns>
        public FlowDocument BindFlowDocument(CostEstimate costEstimate, List<CostEstimateDetail> costEstimateDetails, CostEstimateDocument documentParent)
        {
            var costEstPages = new List<CostEstPage>();
            var fromPosition = 0;
            var toPosition = 0;
            var linesCount = 0;

            //Build pages from the service details
            for (; fromPosition < costEstimateDetails.Count(); fromPosition = toPosition)
            {
                var estPage = new CostEstPage {HasHeaderSection = true, HasBodySection = true};
                estPage.ServiceDetailSection = GetDetailPage(costEstimateDetails, false, fromPosition, out toPosition, out linesCount);
                // Worked cases: the 5-line page gets subtotal and footer, a 20-line page gets the
                // subtotal only, and a full 30-line page gets neither.
                if (linesCount <= _maxLinesForSubTotalAndFooter)
                {
                    estPage.HasSubTotalSection = true;
                    estPage.HasFooterSection = true;
                }
                else if (linesCount > _maxLinesForSubTotalAndFooter && linesCount <= _maxLinesForSubTotalSection)
                {
                    estPage.HasSubTotalSection = true;
                    estPage.HasFooterSection = false;
                }
                else
                {
                    estPage.HasSubTotalSection = false;
                    estPage.HasFooterSection = false;
                }
                costEstPages.Add(estPage);
            }

            //Check if subtotal and signature section can be added to last page
            if (costEstPages.Count > 0)
            {
                var lastEstPage = costEstPages[costEstPages.Count - 1];
                // Only the first branch above sets the footer, and it also sets the subtotal. So a
                // last page that already has its footer needs no extra page.
                if (!lastEstPage.HasFooterSection)
                {
                    //Add new page with header, footer and, if missing, subtotal sections
                    var estPage = new CostEstPage 
                    {
                        HasHeaderSection = true, 
                        HasBodySection = false, 
                        HasSubTotalSection = !lastEstPage.HasSubTotalSection, 
                        HasFooterSection = true
                    };
                    // The closing page shows the subtotal only when the last page lacked one, for
                    // example after a full 30-line page. In that case it also gets a body, built
                    // by GetDetailPage in no-detail mode from an empty detail list.
                    if (!estPage.HasBodySection && estPage.HasSubTotalSection)
                    {
                        estPage.HasBodySection = true;
                        estPage.ServiceDetailSection = GetDetailPage(costEstimateDetails, true, fromPosition, out toPosition, out linesCount);
                    }
                    costEstPages.Add(estPage);
                }
            }

            //Create pages based CostEstPage structure
            foreach (var costEstPage in costEstPages)
            {
                var costEstSections = new CostEstimateSections();

                if (costEstPage.HasHeaderSection)
                {
                    //Header
                    var headerSection = costEstSections.GetCostEstimateHeader(costEstimate, documentParent);
                    this.flowDocument.Blocks.Add(headerSection);
                }
                if (costEstPage.HasBodySection)
                {
                    //Body
                    var bodySection = costEstPage.ServiceDetailSection;
                    this.flowDocument.Blocks.Add(bodySection);
                }
                if (costEstPage.HasSubTotalSection)
                {
                    //SubTotal
                    var subTotalSection = costEstSections.GetCostEstimateSubTotalSection(costEstimate);
                    this.flowDocument.Blocks.Add(subTotalSection);
                }
                if (costEstPage.HasFooterSection)
                {
                    //Footer
                    var footerSection = costEstSections.GetCostEstimateFooter(costEstimate, !costEstPage.HasSubTotalSection);
                    this.flowDocument.Blocks.Add(footerSection);
                }
            }
            return this.flowDocument;
        }

        /// <summary>
        /// Value-type plan recording which sections a page renders, plus its prebuilt body. Each
        /// plan is fully set before it is added to the list, so the copies read back later are
        /// complete.
        /// </summary>
        internal struct CostEstPage
        {
            internal bool HasHeaderSection { get; set; }
            internal bool HasBodySection { get; set; }
            internal bool HasSubTotalSection { get; set; }
            internal bool HasFooterSection { get; set; }
            internal Section ServiceDetailSection { get; set; }
        }

        /// <summary>
        /// Build Cost Estimate Details for one page
        /// </summary>
        /// <param name="costEstimateDetails">Cost Estimate details</param>
        /// <param name="bNoBodyDetail">Flag of only Subtotal section</param>
        /// <param name="startPostion">Index of Current position</param>
        /// <param name="nextStart">Index of Next start position</param>
        /// <param name="linesCount">Count of how many lines are included in page</param>
        /// <returns>Page section</returns>
        private Section GetDetailPage(List<CostEstimateDetail> costEstimateDetails, bool bNoBodyDetail, int startPostion, out int nextStart, out int linesCount)
        {
            var costEstSections = new CostEstimateSections();
            var serviceDetails = new List<CostEstimateDetail>();
            Section docServiceDetailSection = new Section();
            nextStart = 0;
            linesCount = 0;

            if (!bNoBodyDetail)
            {
                // Clamps the window to the list end. For example, a start of 60 with 65 details
                // gives lastPosition 65, so the page holds 5 lines and nextStart is 65.
                var lastPosition = startPostion + _maxLinesPerPage;
                if (lastPosition > costEstimateDetails.Count())
                {
                    lastPosition = costEstimateDetails.Count();
                }

                for (int i = startPostion; i < lastPosition; ++i)
                {
                    serviceDetails.Add(costEstimateDetails[i]);
                    // nextStart stays 0 for an empty window. The caller only calls with a start
                    // below the count, so the window is never empty there.
                    nextStart = i + 1;
                    linesCount++;
                }
            }
            //Body
            docServiceDetailSection = costEstSections.GetCostEstimateBody(serviceDetails);
            return docServiceDetailSection;
        }
    }
}
