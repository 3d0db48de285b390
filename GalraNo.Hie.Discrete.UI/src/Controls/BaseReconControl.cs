using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Hie.Discrete.UI.Controls
{
    /// <summary>Tells whether a reconciliation tab now holds unsaved changes.</summary>
    public class DirtyFlagChangedEventArgs : EventArgs
    {
        public DirtyFlagChangedEventArgs(bool isDirty)
        {
            IsDirty = isDirty;
        }

        public bool IsDirty { get; private set; }
    }

    /// <summary>
    /// The base of the reconciliation tabs: the unsaved-changes flag, which reports each change to
    /// the host, and the close event of the tab's Close button.
    /// </summary>
    public class BaseReconControl : UserControl
    {
        private bool isDirty;

        public BaseReconControl()
        {
            // Blank placeholders for the action, match and notes icons (the part holds no image files):
            // 0 unused, 1 matched, 2 add, 3 stop, 4 delete, 5 keep/replace, 6 notes; large 0 the warning.
            ReconImageList = new ImageList { ImageSize = new Size(16, 16) };
            for (int i = 0; i < 7; i++) ReconImageList.Images.Add(new Bitmap(16, 16));
            ReconImageListLarge = new ImageList { ImageSize = new Size(32, 32) };
            ReconImageListLarge.Images.Add(new Bitmap(32, 32));
        }

        protected ImageList ReconImageList { get; private set; }

        protected ImageList ReconImageListLarge { get; private set; }

        public event EventHandler<DirtyFlagChangedEventArgs> OnDirtyFlagChanged;

        public event EventHandler OnCloseButtonClicked;

        public bool IsDirty
        {
            get { return isDirty; }
            set
            {
                if (isDirty == value) return;
                isDirty = value;
                var handler = OnDirtyFlagChanged;
                if (handler != null) handler(this, new DirtyFlagChangedEventArgs(value));
            }
        }

        protected void FireCloseEvent(object sender, EventArgs e)
        {
            var handler = OnCloseButtonClicked;
            if (handler != null) handler(this, e);
        }
    }
}
