/*
 * Keeps application-wide settings in static fields: two form gradient colours, an alternate list
 * row colour, and small and large image lists that stay null until assigned. All of these are
 * shared by every caller.
 */
namespace GalraNo.iFX.Utilities.LogViewer.Common {
    using System;
    using System.Windows.Forms;
    using System.Drawing;
    

    public static class GlobalSettings {
        private static Color _formBeginColor = Color.White;
        private static Color _formEndColor = Color.FromArgb(192, 211, 243);
        private static Color _listAltColor = Color.White;
        private static ImageList _smallImageList = null;
        private static ImageList _largeImageList = null;




        public static Color FormBeginColor {
            get { return _formBeginColor; }
            set { _formBeginColor = value; }
        }

        public static Color FormEndColor {
            get { return _formEndColor; }
            set { _formEndColor = value; }
        }


        public static Color ListAlternateColor {
            get { return _listAltColor; }
            set { _listAltColor = value; }
        }


        public static string WorkingDirectory {
            // Cuts ExecutablePath at its last backslash, so C:\Apps\Viewer.exe gives C:\Apps with
            // no trailing separator. A path with no backslash gives -1 here and Substring throws.
            get { return Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf('\\')); }
        }
        

        public static ImageList SmallImageList {
            get { return _smallImageList; }
            set { _smallImageList = value; }
        }

        public static ImageList LargeImageList {
            get {  return _largeImageList;  }
            set { _largeImageList = value; }
        }   
        
    }
}
