using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace ImageGear.ART.Windows.Controls
{
#if MARKS
    /// <summary>
    /// Interaction logic for ToolBar.xaml
    /// </summary>
    public sealed partial class ToolBar : UserControl, IComponentConnector
    {
        private ImGearARTMarkType _button;

        public ToolBar()
        {
            InitializeComponent();

            btnSelect.Click += new RoutedEventHandler(btnSelect_Click);
            btnText.Click += new RoutedEventHandler(btnText_Click);
            btnLine.Click += new RoutedEventHandler(btnLine_Click);
            btnFreeline.Click += new RoutedEventHandler(btnFreeline_Click);
            btnRectangle.Click += new RoutedEventHandler(btnRectangle_Click);
            btnEllipse.Click += new RoutedEventHandler(btnEllipse_Click);
            btnPolygon.Click += new RoutedEventHandler(btnPolygon_Click);
            btnPolyline.Click += new RoutedEventHandler(btnPolyline_Click);
            btnImage.Click += new RoutedEventHandler(btnImage_Click);
            btnRuler.Click += new RoutedEventHandler(btnRuler_Click);
            btnProtractor.Click += new RoutedEventHandler(btnProtractor_Click);

            this.Focus();
            btnSelect.Focus();
        }

        public ImGearARTMarkType Button
        {
            get { return _button; }
            set { _button = value; }
        }

        private void btnSelect_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.SELECT;
        }

        private void btnText_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.TEXT;
        }

        private void btnLine_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.LINE;
        }

        private void btnProtractor_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.PROTRACTOR;
        }

        private void btnRuler_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.RULER;
        }

        private void btnFreeline_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.FREEHAND_LINE;
        }

        private void btnRectangle_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.RECTANGLE;
        }

        private void btnEllipse_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.ELLIPSE;
        }

        private void btnPolygon_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.POLYGON;
        }

        private void btnPolyline_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.POLYLINE;
        }

        private void btnImage_Click(object sender, RoutedEventArgs e)
        {
            _button = ImGearARTMarkType.IMAGE;
        }
   }
#endif
}
