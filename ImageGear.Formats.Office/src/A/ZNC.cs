/*
 * Holds page settings for a Wordprocessing document: the page size and page margin elements, a
 * user page size pair, and a list of theme color mapping pairs. Each is a plain settable property.
 * E sets all four back to null so that the same object can be filled again.
 */
using System.Collections.Generic;
using DocumentFormat.OpenXml.Wordprocessing;
using static Drarivan.PresentationsKnowledge.UQC;

namespace A
{
  internal class ZNC
  {
    private PageSize pageSize;
    private SQC<double, double> userPageSize;
    private PageMargin pageMargin;
    private List<SQC<ThemeColorValues, ThemeColorValues>> colorSchemeMapping;

    public ZNC()
    {
    }

    public PageSize PageSize
    {
      get
      {
        return pageSize;
      }
      set
      {
        pageSize = value;
      }
    }

    public SQC<double, double> UserPageSize
    {
      get
      {
        return userPageSize;
      }
      set
      {
        userPageSize = value;
      }
    }

    public PageMargin PageMargin
    {
      get
      {
        return pageMargin;
      }
      set
      {
        pageMargin = value;
      }
    }

    public List<SQC<ThemeColorValues, ThemeColorValues>> ColorSchemeMapping
    {
      get
      {
        return colorSchemeMapping;
      }
      set
      {
        colorSchemeMapping = value;
      }
    }

    public void E()
    {
      PageSize = null;
      UserPageSize = null;
      PageMargin = null;
      ColorSchemeMapping = null;
    }
  }
}
