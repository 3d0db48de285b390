/*
 * Dialog that shows how many messages ended in each reprocess outcome. Each count property stores
 * its value and writes it as text to its matching label, so the display changes as soon as a
 * property is set. The Close button returns DialogResult.OK.
 */
using System.Windows.Forms;
using Infragistics.Win;

namespace GalraNo.Interfaces.QueueManager.UI
{
    public partial class ReprocessReportForm : Form
    {
        #region Fields

        int successes;
        int holds;
        int skips;
        int deletes;

        #endregion //Filelds

        #region Constructors

        public ReprocessReportForm()
        {
            InitializeComponent();
        }

        #endregion //Constructors

        #region Properties

        /// <summary>
        /// Each count reads zero, matching its label's starting text, until its setter runs. The
        /// setters touch controls, so call them on the form's UI thread.
        /// </summary>
        public int Holds
        {
            get { return holds; }
            set { holds = value; holdLabel.Text = holds.ToString(); }
        }

        public int Successes
        {
            get { return successes; }
            set { successes = value; successLabel.Text = successes.ToString(); }
        }

        public int Skips
        {
            get { return skips; }
            set { skips = value; skipLabel.Text = skips.ToString(); }
        }

        public int Deletes
        {
            get { return deletes; }
            set { deletes = value; deleteLabel.Text = deletes.ToString(); }
        }

        #endregion //Properties
    }
}
