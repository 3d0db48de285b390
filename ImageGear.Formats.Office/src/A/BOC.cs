/*
 * Records the metrics of one formatted WPF TextLine. Baseline, marker baseline, marker height and
 * width come from the line, while height and horizontal start are supplied by the caller. The
 * setters are public, so the stored values can be changed after capture without touching the line.
 */
using System.Windows.Media.TextFormatting;
using static Drarivan.PresentationsKnowledge.UQC;

namespace A
{
  internal class BOC
  {
    private double baseline;
    private double height;
    private double markerBaseline;
    private double markerHeight;
    private double start;
    private double width;

    /// <summary>
    /// Height takes the caller's value rather than line.Height, so the stored height can differ
    /// from the line's own extent.
    /// </summary>
    public BOC(TextLine line, double height, double start)
    {
      Baseline = line.Baseline;
      Height = height;
      MarkerBaseline = line.MarkerBaseline;
      MarkerHeight = line.MarkerHeight;
      Width = line.Width;
      Start = start;
    }

    public double Baseline
    {
      get
      {
        return baseline;
      }
      set
      {
        baseline = value;
      }
    }

    public double Height
    {
      get
      {
        return height;
      }
      set
      {
        height = value;
      }
    }

    public double MarkerBaseline
    {
      get
      {
        return markerBaseline;
      }
      set
      {
        markerBaseline = value;
      }
    }

    public double MarkerHeight
    {
      get
      {
        return markerHeight;
      }
      set
      {
        markerHeight = value;
      }
    }

    public double Start
    {
      get
      {
        return start;
      }
      set
      {
        start = value;
      }
    }

    public double Width
    {
      get
      {
        return width;
      }
      set
      {
        width = value;
      }
    }
  }
}
