/*
 * Lays out a statement as a FlowDocument made of repeated header, body and footer sections.
 * BindFlowDocument first splits the statement details into body sections, one per page. It uses
 * the detailed or the no-detail builder, as the document's option says, and each builder reports
 * where the next page should start. It then adds a new header, the body and a footer for each body
 * section to flowDocument, and returns it.
 */
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for StatementView.xaml
    /// </summary>
    public partial class StatementView : UserControl
    {
        RealStatementHeader         _statementHeader;
        RealStatementDetailBody     _detailBody;
        RealStatementNoDetailBody   _noDetailBody;
        RealStatementFooter         _statementFooter;

        public StatementView()
        {

            InitializeComponent();
        }

        /// <summary>
        /// Returns flowdocument object. This object will contain a header, body and footer for each page of the statement provided
        /// </summary>
        /// <param name="statement">the statement to lay out</param>
        /// <param name="parentDocument">the statement document holding the layout options</param>
        /// <returns>flowdocument</returns>
        public System.Windows.Documents.FlowDocument BindFlowDocument(Statement statement, StatementDocument parentDocument)
        {
            // A null statement adds nothing, so flowDocument is returned as it already is.
            if (statement == null)
            {
                return flowDocument;
            }
            int lastIndex = 0;
            int bodyLastIndex = 0;
            List<Section> bodySections = new List<Section>();
            //Build all detailed sections of the document
            while (lastIndex < statement.StatementDetails.Count())
            {
                // The option is read on every pass, and each pass yields one page body.
                if (parentDocument.DisplayDetailInformation == true)
                {
                    _detailBody = new RealStatementDetailBody();
                    // The builder starts at lastIndex and returns the next start index through
                    // bodyLastIndex; if a page took details 0 to 9, the next pass would start at
                    // 10.
                    bodySections.Add(_detailBody.CreateStatementBody(statement.StatementDetails, lastIndex, parentDocument, out bodyLastIndex));
                    lastIndex = bodyLastIndex;
                }
                else
                {
                    _noDetailBody = new RealStatementNoDetailBody();
                    bodySections.Add(_noDetailBody.CreateStatementNoDetailBody(statement.StatementDetails, lastIndex, parentDocument, out bodyLastIndex));
                    lastIndex = bodyLastIndex;
                }
            }
            int pageCount = bodySections.Count();
            for (int i = 0; i < pageCount; i++)
            {
                // The header is rebuilt for every page, so each page repeats it.
                _statementHeader = new RealStatementHeader();
                Section header = _statementHeader.GetStatementHeader(statement, parentDocument);
                flowDocument.Blocks.Add(header);//Build Header
                Section body = bodySections[i];
                flowDocument.Blocks.Add(body);
                _statementFooter = new RealStatementFooter();
                // The footer gets the zero-based page index and the last index; with three pages
                // it gets 0, 1 and 2, each with 2.
                Section footer = _statementFooter.GetStatementFooter(statement, i, pageCount - 1, parentDocument.PrependPracticeID);
                flowDocument.Blocks.Add(footer);
            }

            //Cleanup
            bodySections.Clear();
            statement = null;
            parentDocument = null;
            return flowDocument;

        }
    }

}
