using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;

using Microsoft.Win32;
using System;
using System.IO;
using Point = System.Windows.Point;


namespace ImageGear.ART.Windows.Controls
{
#if MARKS
    internal class CreateMarkEventArgs : System.EventArgs
    {
        internal ImGearARTMark Mark { get; set; }

        internal CreateMarkEventArgs(ImGearARTMark mark)
        {
            Mark = mark;
        }
    }

	internal abstract class Action
	{
        protected ImGearARTPage _page;
        protected Annotator _annotator;

        public abstract void Draw(ImGearPoint[] points);
        public abstract void Complete(ImGearPoint[] points);

        protected Action(Annotator annotator, ImGearARTPage page)
        {
            _annotator = annotator;
            _page = page;

            InteractionLimiter = new InteractionAreaLimiter(_annotator, _page);
        }

        protected ImGearPoint[] ConvertToImage(ImGearPoint[] points)
        {
            ImGearPoint[] l_points = new ImGearPoint[points.Length];

            for (int l_i = 0; l_i < points.Length; l_i++)
            {
                l_points[l_i].X = points[l_i].X;
                l_points[l_i].Y = points[l_i].Y;
            }

            _page.ConvertCoordinates(_annotator.PageView as IImGearScrollableView,
                _annotator.PageView.Display, ImGearCoordConvModes.DEVICE_TO_IMAGE,
                l_points);

            return l_points;
        }

        protected InteractionAreaLimiter InteractionLimiter { get; set; }
    }

	internal class CreateAction : Action
	{
		internal delegate void CreateMarkEventHandler(object sender, CreateMarkEventArgs e);
		
		internal event CreateMarkEventHandler CreateMark;
		
		private const int _opacity = 127;
		private const string _fontName = "Arial";
		private const float _fontSize = 11.25f;
		private const ImGearARTFontStyles _fontStyle = ImGearARTFontStyles.Regular;

		private WpfCreator _creator;
        private ImGearARTMarkType _markType;
        private MeasurementUnitCollection _measurementUnits;

        public ImGearARTMarkType MarkType
        {
            get { return _markType; }
        }

        public bool IsPolymark
        {
            get { return _markType == ImGearARTMarkType.POLYGON || _markType == ImGearARTMarkType.POLYLINE; }
        }

        public bool IsFreeLine
        {
            get { return _markType == ImGearARTMarkType.FREEHAND_LINE; }
        }

        public bool IsProtractor
        {
            get { return _markType == ImGearARTMarkType.PROTRACTOR; }
        }

        public bool IsImage
        {
            get { return _markType == ImGearARTMarkType.IMAGE; }
        }

        public CreateAction(Annotator annotator, ImGearARTPage page, ImGearARTMarkType markType)
            : base (annotator, page)
		{
            _markType = markType;
            _creator = new WpfCreator(markType, annotator.Settings);
            _measurementUnits = new MeasurementUnitCollection();
		}


        public override void Draw(ImGearPoint[] points)
        {
            ImGearPoint[] l_pnt = ConvertToImage(points);
            if (InteractionLimiter.IsPointOutOfArea(l_pnt[0])) { return; }

            ImGearPoint[] l_points = InteractionLimiter.EvaluateD(points);
            _creator.Draw(_annotator.PageView, l_points);
        }

        public override void Complete(ImGearPoint[] points)
        {
            if (points.Length < 2) { return; }

            ImGearARTMark l_mark = null;
            ImGearPoint[] l_points;
            l_points = ConvertToImage(points);
            if (InteractionLimiter.IsPointOutOfArea(l_points[0])) { return; }

            InteractionLimiter.Evaluate(l_points);

            ImGearRGBQuad l_fillColor, l_lineColor, l_textColor;
            ImGearRectangle l_rect = new ImGearRectangle(System.Math.Min(l_points[0].X, l_points[1].X),
                System.Math.Min(l_points[0].Y, l_points[1].Y),
                System.Math.Abs(l_points[1].X - l_points[0].X) + 1,
                System.Math.Abs(l_points[1].Y - l_points[0].Y) + 1);

            switch (_markType)
            {
                case ImGearARTMarkType.TEXT:
                    {
                        l_fillColor = new ImGearRGBQuad(255, 255, 0);
                        l_lineColor = new ImGearRGBQuad(0, 0, 0);
                        l_textColor = new ImGearRGBQuad(0, 0, 0);
                        l_mark = new ImGearARTText(l_rect, string.Empty, l_textColor, ImGearARTTextType.DIRECT_TEXT,
                            -1, l_fillColor, new ImGearARTBorder(l_lineColor, 1, ImGearARTPenStyle.SOLID),
                            false, _opacity, _fontName, _fontSize, _fontStyle, (ImGearARTPin)null, (ImGearARTCallout)null);
                        break;
                    }
                case ImGearARTMarkType.RECTANGLE:
                    {
                        l_fillColor = new ImGearRGBQuad(255, 0, 0);
                        l_lineColor = new ImGearRGBQuad(0, 0, 0);
                        l_mark = new ImGearARTRectangle(l_rect, l_fillColor, l_lineColor, ImGearARTPenStyle.SOLID, 1, _opacity);
                        break;
                    }
                case ImGearARTMarkType.ELLIPSE:
                    {
                        l_fillColor = new ImGearRGBQuad(255, 255, 0);
                        l_lineColor = new ImGearRGBQuad(0, 0, 0);
                        l_mark = new ImGearARTEllipse(l_rect, l_fillColor, l_lineColor, ImGearARTPenStyle.SOLID, 1, _opacity);
                        break;
                    }
                case ImGearARTMarkType.POLYGON:
                    {
                        l_fillColor = new ImGearRGBQuad(0, 0, 255);
                        l_lineColor = new ImGearRGBQuad(0, 0, 0);
                        l_mark = new ImGearARTPolygon(l_points, l_fillColor, l_lineColor, ImGearARTPenStyle.SOLID, 1, _opacity);
                        break;
                    }
                case ImGearARTMarkType.IMAGE:
                    {
                        l_mark = new ImGearARTImage(l_rect);
                        break;
                    }
                case ImGearARTMarkType.LINE:
                    {
                        l_lineColor = new ImGearRGBQuad(255, 0, 255);
                        l_mark = new ImGearARTLine(l_points[0], l_points[1], l_lineColor, ImGearARTPenStyle.SOLID, 1, _opacity);
                        break;
                    }
                case ImGearARTMarkType.POLYLINE:
                    {
                        l_lineColor = new ImGearRGBQuad(0, 255, 0);
                        l_mark = new ImGearARTPolyline(l_points, l_lineColor, ImGearARTPenStyle.SOLID, 1, _opacity, false);
                        break;
                    }
                case ImGearARTMarkType.FREEHAND_LINE:
                    {
                        l_lineColor = new ImGearRGBQuad(0, 255, 255);
                        l_mark = new ImGearARTPolyline(l_points, l_lineColor, ImGearARTPenStyle.SOLID, 1, _opacity, false);
                        break;
                    }
                case ImGearARTMarkType.RULER:
                    {
                        l_lineColor = new ImGearRGBQuad(255, 255, 0);

    //COMMENT: use image resolution from loaded image file
                        ImGearResolution l_imageResolution = new ImGearResolution();
                        if (_annotator.PageView.Page != null)
                        {
                            l_imageResolution = new ImGearResolution(
                                                    _annotator.PageView.Page.DIB.ImageResolution.XNumerator,
                                                    _annotator.PageView.Page.DIB.ImageResolution.XDenominator,
                                                    _annotator.PageView.Page.DIB.ImageResolution.YNumerator,
                                                    _annotator.PageView.Page.DIB.ImageResolution.YDenominator,
                                                    _annotator.PageView.Page.DIB.ImageResolution.Units);
                        }

                        // Ensure that we end up with a valid resolution at the end of this.
                        if (0 == l_imageResolution.XNumerator && 0 == l_imageResolution.YNumerator)
                        {
                            l_imageResolution.XNumerator = 300;
                            l_imageResolution.YNumerator = 300;
                            l_imageResolution.XDenominator = l_imageResolution.YDenominator = 1;
                            l_imageResolution.Units = ImGearResolutionUnits.NO_ABS;
                        }

                        if (ImGearResolutionUnits.CENTIMETERS == l_imageResolution.Units)
                        {
                            l_imageResolution.XNumerator = (int)((double)300000000 * ((double)l_imageResolution.XNumerator / (double)l_imageResolution.XDenominator) / ((double)l_imageResolution.YNumerator / (double)l_imageResolution.YDenominator));
                            l_imageResolution.XDenominator = 1000000;

                            l_imageResolution.YNumerator = 300000000;
                            l_imageResolution.YDenominator = 1000000;

                            l_imageResolution.Units = ImGearResolutionUnits.NO_ABS;
                        }

                        l_mark = new ImGearARTRuler(l_points[0], l_points[1], l_lineColor, l_imageResolution);
                        break;
                    }
                case ImGearARTMarkType.PROTRACTOR:
                    {
                        l_lineColor = new ImGearRGBQuad(255, 0, 0);
                        if (l_points.Length > 2)
                            l_mark = new ImGearARTProtractor(l_points[0], l_points[1], l_points[2], l_lineColor);
                        break;
                    }
                default: break;
            }

            if (l_mark != null)
            {
                PreCreateMarkEventArgs l_preArgs = new PreCreateMarkEventArgs(l_mark);
                _annotator.HandlePreCreateMarkEvent(l_preArgs);
                if (!l_preArgs.Cancel)
                {
                    l_mark = _page.MarkGet(_page.AddMark(l_mark, ImGearARTCoordinatesType.IMAGE_COORD));

                    _page.MarkSelect(l_mark, true);

                    if (_markType == ImGearARTMarkType.IMAGE)
                    {
                        OpenFileDialog l_openFiledlg = new OpenFileDialog();
                        l_openFiledlg.Filter = "All Files (*.*)|*.*";
                        l_openFiledlg.FilterIndex = 1;

                        if (l_openFiledlg.ShowDialog() == true)
                        {
                            Stream l_stream = l_openFiledlg.OpenFile();
                            using (l_stream)
                            {
                                try
                                {
                                    ImGearPage l_page = ImGearFileFormats.LoadPage(l_stream, 0);
                                    if (l_page != null)
                                    {
                                        ImGearARTImage l_markImage = l_mark as ImGearARTImage;
                                        l_markImage.Page = l_page;
                                    }
                                }
                                catch (Exception) { }
                            }
                        }
                    }

                    CreateMark(this, new CreateMarkEventArgs(l_mark));
                }
            }

            _creator.Clear(_annotator.PageView);
        }
    }
#endif
}
