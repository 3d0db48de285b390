/*
 * Represents a tab character inside a text run and works out how far it reaches. ND reads a
 * Wordprocessing Tabs element into a sorted list of XNC stops, OD merges two such lists, and PD
 * shifts or mirrors their positions in place. At layout, Arrange picks the next custom stop past
 * the start, or steps through the static default interval MD, and sets the tab's width to that
 * distance. XNC orders stops by position so that the lists can be sorted.
 */
#define CODE_ANALYSIS

using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;

namespace A
{
  internal class YNC : NopiRunElement
  {
    /// <summary>
    /// Static, so every YNC shares one default tab interval, which serves both as the initial width
    /// and as the step size.
    /// </summary>
    private static double defaultTabStop;
    private AUC textRun;
    private List<XNC> customTabStops;

    [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "By design overriden method cannot be called in the constructor.")]
    public YNC(VQC style, UVC properties) : base(null)
    {
      // The width starts at the default interval until Arrange works out the real distance. The
      // AUC run is created once here and handed out afterwards.
      BoundingBox.H = MD;
      Style = style;
      textRun = new AUC(this, properties);
    }

    public static double MD
    {
      get
      {
        return defaultTabStop;
      }
      set
      {
        defaultTabStop = value;
      }
    }

    public override int Length
    {
      get
      {
        return 1;
      }
    }

    public override bool IsLineBreak
    {
      get
      {
        return true;
      }
    }

    public List<XNC> CustomTabStops
    {
      get
      {
        return customTabStops;
      }
      set
      {
        customTabStops = value;
      }
    }

    public static List<XNC> ND(Tabs tabs)
    {
      List<XNC> result = new List<XNC>();
      foreach (OpenXmlElement element in tabs.Elements())
      {
        TabStop tabStop = element as TabStop;
        // Stops without a position are ignored. Clear, Decimal and Bar stops are dropped, and a
        // stop without a type is treated as Left. The position is divided by 20 and multiplied by
        // YSC.B, and a missing leader becomes None.
        if (tabStop != null && tabStop.Position != null && tabStop.Position.HasValue)
        {
          if (tabStop.Val != null && tabStop.Val.HasValue)
          {
            switch (tabStop.Val.Value)
            {
              case TabStopValues.Clear:
                break;
              case TabStopValues.Decimal:
                break;
              case TabStopValues.Bar:
                break;
              default:
                result.Add(new XNC((double)tabStop.Position / 20 * YSC.B, tabStop.Val.Value,
                  tabStop.Leader != null && tabStop.Leader.HasValue ? tabStop.Leader.Value : TabStopLeaderCharValues.None));
                break;
            }
          }
          else
          {
            result.Add(new XNC((double)tabStop.Position / 20 * YSC.B, TabStopValues.Left,
              tabStop.Leader != null && tabStop.Leader.HasValue ? tabStop.Leader.Value : TabStopLeaderCharValues.None));
          }
        }
      }

      // When there is no usable stop, the result is null rather than an empty list; two or more
      // stops are sorted by position.
      switch (result.Count)
      {
        case 0:
          return null;
        case 1:
          break;
        default:
          result.Sort();
          break;
      }

      return result;
    }

    /// <summary>
    /// When only one list is given, the result is a new list with the same XNC objects, or null if
    /// that list is empty or absent. With both lists, they are concatenated and sorted by position,
    /// and an entry equal under == to the entry after it is dropped. Because the XNC objects are
    /// shared, a later PD on the result also moves the stops in the source lists.
    /// </summary>
    public static List<XNC> OD(List<XNC> first, List<XNC> second)
    {
      if (first == null)
      {
        if (second == null || second.Count == 0)
          return null;

        return new List<XNC>(second);
      }
      else
      {
        if (second == null)
        {
          if (first.Count == 0)
            return null;

          return new List<XNC>(first);
        }
        else
        {
          List<XNC> result = new List<XNC>(first);
          result.AddRange(second);
          result.Sort();
          int index = 0;
          while (index < result.Count)
          {
            if (index + 1 < result.Count)
            {
              if (result[index] == result[index + 1])
              {
                result.RemoveAt(index + 1);
              }
            }
            ++index;
          }

          return result;
        }
      }
    }

    /// <summary>
    /// Changes the stops in place. With relative, offset is added to each position; otherwise each
    /// position p becomes offset - p, so offset 500 and p 100 give 400, mirroring the stops about
    /// the offset. A null list is ignored.
    /// </summary>
    public static void PD(List<XNC> tabStops, double offset, bool relative)
    {
      if (tabStops == null)
        return;

      int index = 0;
      while (index < tabStops.Count)
      {
        if (relative)
          tabStops[index].Position += offset;
        else
          tabStops[index].Position = offset - tabStops[index].Position;

        ++index;
      }
    }

    /// <summary>
    /// Steps tabPosition by MD until it lies past position by at least 1 in the flow direction.
    /// With MD 36, tabPosition 0 and position 50, it goes to 36 and then 72. With position 71.5, it
    /// goes on to 108, because 72 is within 1 of the position.
    /// </summary>
    public static double QD(double position, double tabPosition, FlowDirection flowDirection)
    {
      if (flowDirection == FlowDirection.LeftToRight)
      {
        while (tabPosition <= position || Math.Abs(tabPosition - position) < 1)
          tabPosition += MD;
      }
      else
      {
        while (tabPosition >= position || Math.Abs(tabPosition - position) < 1)
          tabPosition -= MD;
      }
      return tabPosition;
    }

    /// <summary>
    /// Hands back this same instance rather than a copy.
    /// </summary>
    public override NopiElement Clone(JWD document)
    {
      return this;
    }

    public override void Offset(double x, double y)
    {
    }

    /// <summary>
    /// Each call returns the AUC run built in the constructor.
    /// </summary>
    public override TextRun CreateTextRun(UVC properties)
    {
      return textRun;
    }

    /// <summary>
    /// In left-to-right flow, the first custom stop beyond start is used, or the caller's
    /// tabPosition when there is none, and the result is pushed forward by MD until it is at least
    /// 1 past start. Right-to-left flow mirrors this, taking the first stop before start and
    /// stepping backwards. With start 100 and custom stops at 50 and 150, the tab spans 50.
    /// </summary>
    public override void Arrange(double start, double top, double width, double tabPosition, double maxWidth, FlowDirection flowDirection, UVC properties)
    {
      base.Arrange(start, top, width, tabPosition, maxWidth, flowDirection, properties);
      if (flowDirection == FlowDirection.LeftToRight)
      {
        if (CustomTabStops != null)
        {
          foreach (XNC tabStop in CustomTabStops)
          {
            if (tabStop.Position > start)
            {
              tabPosition = tabStop.Position;
              break;
            }
          }
        }

        while (tabPosition <= start || Math.Abs(tabPosition - start) < 1)
          tabPosition += MD;
      }
      else
      {
        if (CustomTabStops != null)
        {
          foreach (XNC tabStop in CustomTabStops)
          {
            if (tabStop.Position < start)
            {
              tabPosition = tabStop.Position;
              break;
            }
          }
        }

        while (tabPosition >= start || Math.Abs(tabPosition - start) < 1)
          tabPosition -= MD;
      }

      // The width is capped at maxWidth.
      BoundingBox.H = Math.Min(Math.Abs(tabPosition - start), maxWidth);
    }

    internal class XNC : IComparable, IComparable<XNC>, ICloneable
    {
      private double position;
      private TabStopValues tabType;
      private TabStopLeaderCharValues leader;

      public XNC(double position, TabStopValues tabType, TabStopLeaderCharValues leader)
      {
        Position = position;
        TabType = tabType;
        Leader = leader;
      }

      public double Position
      {
        get
        {
          return position;
        }
        set
        {
          position = value;
        }
      }

      public TabStopValues TabType
      {
        get
        {
          return tabType;
        }
        private set
        {
          tabType = value;
        }
      }

      public TabStopLeaderCharValues Leader
      {
        get
        {
          return leader;
        }
        private set
        {
          leader = value;
        }
      }

      int IComparable.CompareTo(object obj)
      {
        return CompareTo(obj as XNC);
      }

      /// <summary>
      /// Orders stops by Position. Any stop sorts after null, and IComparable.CompareTo treats an
      /// argument that is not an XNC as null, so it returns 1.
      /// </summary>
      public int CompareTo(XNC other)
      {
        if (other == null)
        {
          return 1;
        }
        else
        {
          if (Position < other.Position)
          {
            return -1;
          }
          else
          {
            if (Position != other.Position)
            {
              return 1;
            }
            else
            {
              return 0;
            }
          }
        }
      }

      object ICloneable.Clone()
      {
        return F();
      }

      /// <summary>
      /// Builds a new XNC with the same position, type and leader, so later position changes do not
      /// reach the source stop.
      /// </summary>
      public XNC F()
      {
        return new XNC(Position, TabType, Leader);
      }
    }
  }
}
