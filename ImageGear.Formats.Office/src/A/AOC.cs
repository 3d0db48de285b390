/*
 * Converts a Wordprocessing paragraph indentation into an AOC that holds left, right and
 * first-line SRC values, and adds it to a VQC style as a setter keyed by YPC.HB. It also merges
 * two such setter values side by side. D fills the sides from the Indentation element, and E
 * combines a pair of TVC setters made that way.
 */
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using DocumentFormat.OpenXml.Wordprocessing;

namespace A
{
  internal class AOC
  {
    private SRC left;
    private SRC right;
    private SRC firstLine;

    public AOC()
    {
      Left = null;
      Right = null;
      FirstLine = null;
    }

    public SRC Left
    {
      get
      {
        return left;
      }
      set
      {
        left = value;
      }
    }

    public SRC Right
    {
      get
      {
        return right;
      }
      set
      {
        right = value;
      }
    }

    public SRC FirstLine
    {
      get
      {
        return firstLine;
      }
      set
      {
        firstLine = value;
      }
    }

    /// <summary>
    /// Start and End are logical sides: under RightToLeft, Start lands on Right and End on Left.
    /// They are read after Left and Right, so a Start or End value overwrites the physical side it
    /// maps to. Each value goes through YSC.I, is divided by 20 and is then multiplied by YSC.B.
    /// </summary>
    public static void D(VQC style, Indentation indentation, FlowDirection flowDirection, bool isDefault)
    {
      AOC element = new AOC();
      if (indentation.Left != null && indentation.Left.HasValue)
        element.Left = new SRC(YSC.I(indentation.Left.Value) / 20 * YSC.B, isDefault);
      if (indentation.Right != null && indentation.Right.HasValue)
        element.Right = new SRC(YSC.I(indentation.Right.Value) / 20 * YSC.B, isDefault);
      if (indentation.Start != null && indentation.Start.HasValue)
      {
        if (flowDirection == FlowDirection.RightToLeft)
          element.Right = new SRC(YSC.I(indentation.Start.Value) / 20 * YSC.B, isDefault);
        else
          element.Left = new SRC(YSC.I(indentation.Start.Value) / 20 * YSC.B, isDefault);
      }
      if (indentation.End != null && indentation.End.HasValue)
      {
        if (flowDirection == FlowDirection.RightToLeft)
          element.Left = new SRC(YSC.I(indentation.End.Value) / 20 * YSC.B, isDefault);
        else
          element.Right = new SRC(YSC.I(indentation.End.Value) / 20 * YSC.B, isDefault);
      }
      // Hanging takes precedence over FirstLine and is stored negated, so a hanging value of 360
      // becomes -(YSC.I(360) / 20) * YSC.B and pulls the first line back. FirstLine is read only
      // when Hanging is absent.
      if (indentation.Hanging != null && indentation.Hanging.HasValue)
        element.FirstLine = new SRC(-(YSC.I(indentation.Hanging.Value) / 20) * YSC.B, isDefault);
      else
      {
        if (indentation.FirstLine != null && indentation.FirstLine.HasValue)
          element.FirstLine = new SRC(YSC.I(indentation.FirstLine.Value) / 20 * YSC.B, isDefault);
      }
      style.Setters.Add(TVC.F(YPC.HB, element, false, isDefault));
    }

    /// <summary>
    /// If either setter does not hold an AOC, the G() result of the other setter is returned.
    /// Otherwise each side is combined through SRC.C into a new setter.
    /// </summary>
    public static TVC E(TVC first, TVC second)
    {
      AOC obj1 = first.Value as AOC;
      if (obj1 == null)
        return second.G();
      AOC obj2 = second.Value as AOC;
      if (obj2 == null)
        return first.G();
      AOC element = new AOC();
      element.Left = SRC.C(obj1.Left, obj2.Left);
      element.Right = SRC.C(obj1.Right, obj2.Right);
      element.FirstLine = SRC.C(obj1.FirstLine, obj2.FirstLine);
      return TVC.F(YPC.HB, element);
    }
  }
}
