/*
 * Holds one sheet's column ranges as HVC entries and answers, per column, whether it is hidden and
 * how wide it is. Each lookup uses the first range whose inclusive MinimumIndex..MaximumIndex span
 * contains the column, and B answers false when no range does.
 */
using System.Collections.Generic;

namespace A
{
  internal class DOC : List<HVC>
  {
    private XVC sheet;

    internal DOC(XVC sheet)
    {
      this.sheet = sheet;
    }

    internal bool B(uint column)
    {
      bool flag = false;
      foreach (HVC hvc in this)
      {
        if (column >= hvc.MinimumIndex && column <= hvc.MaximumIndex)
        {
          flag = hvc.IsHidden;
          break;
        }
      }

      return flag;
    }

    /// <summary>
    /// A hidden range gives 0. A column in no range gets the sheet's default width, or 0 when no
    /// sheet was given.
    /// </summary>
    internal double C(uint column)
    {
      HVC match = null;
      foreach (HVC hvc in this)
      {
        if (column >= hvc.MinimumIndex && column <= hvc.MaximumIndex)
        {
          match = hvc;
          break;
        }
      }

      double num = 0.0;
      if (match != null)
      {
        if (!match.IsHidden)
          num = match.Width;
      }
      else if (sheet != null)
        num = sheet.Settings.DefaultColumnWidth;
      return num;
    }

    /// <summary>
    /// Sums the widths from first to last inclusive; when first is greater than last, it returns 0.
    /// </summary>
    internal double C(uint first, uint last)
    {
      double num = 0.0;
      for (uint column = first; column <= last; ++column)
        num += C(column);
      return num;
    }
  }
}
