/*
 * Shows an image mark's visibility, aspect ratio, alignment, orientation, fit mode and source file
 * in a property grid. Most properties pass straight through to the mark and then raise a change
 * notification. Setting FileName asks the user whether to embed the image. Yes loads the first
 * page of the file into the mark, and No stores the path on the mark instead.
 */
using System.ComponentModel;
using System.IO;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperImage : ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTImage mark;
        #endregion

        #region Ctor
        public PropertyWrapperImage(ImGearARTMark mark)
        {
            this.mark = (ImGearARTImage)mark;
            MarkTypeName = "Image";
        }
        #endregion //Ctor

        #region Properties: General
        [Category("General")]
        [DisplayName("Visibility")]
        public bool Visibility
        {
            get
            {
                return mark.Visible;
            }
            set
            {
                mark.Visible = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Aspect Ratio")]
        [MinMaxValue(1, 20)]
        public int AspectRatio
        {
            get
            {
                // The stored ratio is a double and the cast truncates, so a ratio of 2.7 shows as
                // 2; the setter only ever writes back whole numbers.
                return (int)mark.AspectRatio;
            }
            set
            {
                mark.AspectRatio = (double)value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Alignment, Horizontal")]
        public ImGearAlignmentHModes AlignmentH
        {
            get
            {
                return mark.AlignmentH;
            }
            set
            {
                mark.AlignmentH = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Alignment, Vertical")]
        public ImGearAlignmentVModes AlignmentV
        {
            get
            {
                return mark.AlignmentV;
            }
            set
            {
                mark.AlignmentV = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Orientation")]
        public ImGearOrientationModes Orientation
        {
            get
            {
                return mark.Orientation;
            }
            set
            {
                mark.Orientation = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Fit Mode")]
        public ImGearFitModes FitMode
        {
            get
            {
                return mark.FitMode;
            }
            set
            {
                mark.FitMode = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("File Name")]
        [Editor("ImageGear.ART.Windows.Controls.MarkPropertyGrid.FileNameEditor")]
        public string FileName
        {
            get
            {
                // A null file name shows as an empty string, as happens after the image is
                // embedded rather than linked.
                return mark.FileName ?? "";
            }
            set
            {
                // Both the embedded page and the file name are cleared first, so a null or empty
                // value leaves the mark with no image at all.
                mark.Page = null;

                mark.FileName = "";
                if (value != null && value.Length > 0)
                {
                    // Every non-empty assignment opens this modal prompt, and the setter does not
                    // continue until the user answers.
                    if (System.Windows.MessageBox.Show("Do you want to embed the Image file?", "Annotator",
                        System.Windows.MessageBoxButton.YesNo) == System.Windows.MessageBoxResult.Yes)
                    {
                        // File.Open runs outside the try, so a missing file, or one another program
                        // holds against reading, throws out of the setter after the old image is
                        // already cleared.
                        using (Stream stream = File.Open(value, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        {
                            try
                            {
                                // Page index 0 of the file is loaded. If loading throws, the
                                // exception is discarded, and the mark is left with no page and an
                                // empty file name.
                                ImGearPage page = ImGearFileFormats.LoadPage(stream, 0);
                                mark.Page = page;
                            }
                            catch (System.Exception)
                            {
                            }

                        }
                    }
                    else
                    {
                        // Choosing No keeps the image as a reference by path instead of loading
                        // its pixels into the mark.
                        mark.FileName = value;
                    }
                }
                // Only FileName is named here, whereas the other setters signal a change to all
                // properties.
                OnPropertyChanged("FileName");
            }
        }
        #endregion
    }
}
