/*
 * Shows a list of patient names taken from an XML string, which the caller sets through
 * ReportResultsXML before showing the form. When the form is shown, it loads the XML and visits
 * every person element anywhere in it. For each one it trims a single leading and trailing quote
 * from last_name and first_name, then adds a "Last, First" item to the list view.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using GalraNo.Core.ExceptionHandling;
namespace GalraNo.GaldaRel.UI
{
   /// <summary>
   /// Showing the patients of report results in xml format
   /// </summary>
   internal partial class frmEditReportResults : FormBase
   {
      #region data
      /// <summary>
      /// Read only once, in OnShown, so changes made after the form is shown are not displayed.
      /// </summary>
      private string m_ReportResultsXML = "";
      #endregion
      #region virtual methods
      #region Public methods

      #region Constructor
      public frmEditReportResults() : base()
      {
         InitializeComponent();
      }

      #endregion Constructor

      protected override void OnShown(EventArgs e)
      {
         #region Data
         ListViewItem reportListViewItem = null;
         string name = "";
         string firstName = "";
         #endregion
         base.OnShown( e );
         try
         {
            #region Process Report Result
            try
            {
               XmlDocument doc;
               doc = new XmlDocument();
               doc.LoadXml(m_ReportResultsXML);
               this.SuspendLayout();
               // Loop through all person patients and get 1st & last name
               foreach (XmlNode childComplete in doc.SelectNodes("//person"))
               {
                  // Any error for one person (a missing name node, or an empty name indexed at
                  // [0]) skips only that person and keeps the loop going.
                  try
                  {
                     name = childComplete.SelectSingleNode("last_name").InnerText;
                     // Removes at most one quote at each end; for example "'Smith'" becomes
                     // "Smith", and "O'Neil" is unchanged.
                     if (name[0] == '\'')
                        name = name.Substring(1, name.Length - 1);
                     if (name[name.Length - 1] == '\'')
                        name = name.Substring(0, name.Length - 1);
                     firstName = childComplete.SelectSingleNode("first_name").InnerText;
                     if (firstName[0] == '\'')
                        firstName = firstName.Substring(1, firstName.Length - 1);
                     if (firstName[firstName.Length - 1] == '\'')
                        firstName = firstName.Substring(0, firstName.Length - 1);
                     reportListViewItem = new ListViewItem();
                     reportListViewItem.Text = name + ", " + firstName;
                     m_lvPatients.Items.Add(reportListViewItem);
                  }
                  catch (Exception)
                  {
                  }
               }
            }
            catch (Exception exc)
            {
               // Reached only when the whole document fails, for example when LoadXml cannot parse
               // the string; no names are added then.
               ExceptionHandler.HandleException(exc);
            }
            #endregion
         }
         finally
         {
            // Runs whether or not loading failed, so layout is always resumed once OnShown
            // finishes.
            this.ResumeLayout();
         }
      }
      #endregion
      #endregion virtual methods
      #region properties
      public string ReportResultsXML
      {
         get{ return m_ReportResultsXML;}
         set{m_ReportResultsXML = value;}
      }
      #endregion
   }
}
