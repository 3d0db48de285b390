/*
 * Lays out a Wordprocessing table as a "tbl" element inside a page part and splits it across pages
 * when needed. VE walks the source table's children in order. Table properties become a style and
 * look flags through WE and BF, the grid is read into ColumnGrid, and each row is built by LNC.VE
 * while the table box and the page cursor in BO.N advance. After the rows, the table is aligned,
 * split onto new pages through SplitToNextPage if it runs past the page limit, and finished by PD,
 * which reconciles vertically merged cells with row heights. The static default style id and table
 * counter are shared by every table; TE and UE reset them.
 */
namespace ImageGear.Formats.Office.Drawing.Vml {
  using System;
  using System.Collections.Generic;
  using System.Diagnostics.CodeAnalysis;
  using System.Globalization;
  using System.Windows;
  using DocumentFormat.OpenXml;
  using DocumentFormat.OpenXml.Wordprocessing;
  using ImageGear.Core;
  using ImageGear.Formats.Office.Wordprocessing;
  using Style = DocumentFormat.OpenXml.Wordprocessing.Style;
  using TextAlignment = System.Windows.TextAlignment;

  /// <summary>
  /// Each instance owns its Rows list and ColumnGrid. Rows are appended through CF, which keeps the
  /// list order and the child order of BindingElement in step.
  /// </summary>
  [SuppressMessage( "Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling",
    Justification = "Impossible to reduce the number of types to which it is coupled." )]
  internal class UMC : TMC {
    #region FIELDS

    /// <summary>
    /// Shared by all tables. When set, VE resolves it through context.X as the starting style for
    /// every table it lays out; TE clears it.
    /// </summary>
    private static string defaultStyleId;
    /// <summary>
    /// Appended to JZC.B(1113) to form each new table's DE. It only increases until UE or TE sets
    /// it back to zero, so suffixes start over after a reset.
    /// </summary>
    private static int tableCounter;
    /// <summary>
    /// Backing field for Border. Unlike the other values it is not kept in a dependency property,
    /// but the Style setter fills it from the style's R entry.
    /// </summary>
    private global::A.ParagraphBorders border;
    /// <summary>
    /// Rows in layout order. XD, SplitToNextPage, SplitVerticalMerges and ShrinkEmptyColumns index
    /// into it by position, so it must match the row children of BindingElement.
    /// </summary>
    private List<LNC> rows;
    /// <summary>
    /// Column widths read from the table grid by ReadColumnGrid. VE passes them to D for
    /// auto-layout tables in the main document part.
    /// </summary>
    private MNC columnGrid;

    #endregion FIELDS

    #region CONSTRUCTORS

    /// <summary>
    /// Private, so instances come only from VE and ND, each wrapping a freshly created tbl element.
    /// </summary>
    private UMC( VCD element ) : base( element ) { this.Rows = new List<LNC>(); this.ColumnGrid = new MNC(); }

    #endregion CONSTRUCTORS

    #region PROPERTIES

    /// <summary>
    /// Registered under the name Border, but it is read only by the Style setter, which copies the
    /// value into the border field.
    /// </summary>
    public static readonly DependencyProperty R = DependencyProperty.Register( "Border", typeof( global::A.ParagraphBorders ), typeof( UMC ), new PropertyMetadata( null ) );
    public static readonly DependencyProperty S = DependencyProperty.Register( "CellSpacing", typeof( double ), typeof( UMC ), new PropertyMetadata( 0d ) );
    public static readonly DependencyProperty T = DependencyProperty.Register( "HorizontalAlignment", typeof( TextAlignment ), typeof( UMC ), new PropertyMetadata( TextAlignment.Left ) );
    /// <summary>
    /// Holds a DQC margin. AF writes it as a setter, and VE reads it back through QE to move the
    /// first row's X and narrow the width.
    /// </summary>
    public static readonly DependencyProperty U = DependencyProperty.Register( JZC.B( 1201 ), typeof( DQC ), typeof( UMC ), new PropertyMetadata( null ) );
    /// <summary>
    /// Holds the UYC states that the conditional WE overload attaches to its result.
    /// GetRowEdgeMargins reads them back and passes them on as parentStates.
    /// </summary>
    public static readonly DependencyProperty V = DependencyProperty.Register( "StylePropertyStates", typeof( UYC ), typeof( UMC ), new PropertyMetadata( null ) );
    /// <summary>
    /// Defaults to Auto. WE(TableProperties...) adds a setter only for Fixed.
    /// </summary>
    public static readonly DependencyProperty W = DependencyProperty.Register( "TableLayoutType", typeof( IGTableLayoutType ), typeof( UMC ), new PropertyMetadata( IGTableLayoutType.Auto ) );
    /// <summary>
    /// Filled by WE(TableProperties...) only for dxa widths, converted and scaled like the other
    /// lengths.
    /// </summary>
    public static readonly DependencyProperty X = DependencyProperty.Register( "Width", typeof( double ), typeof( UMC ), new PropertyMetadata( 0d ) );

    public static string NE {
      get { return UMC.defaultStyleId; }
      set { UMC.defaultStyleId = value; }
    }

    public global::A.ParagraphBorders Border {
      get { return this.border; }
      private set { this.border = value; }
    }

    public double OE {
      get { return (double)this.GetValue( S ); }
      private set { this.SetValue( S, value ); }
    }

    public TextAlignment PE {
      get { return (TextAlignment)this.GetValue( T ); }
      private set { this.SetValue( T, value ); }
    }

    public DQC QE {
      get { return (DQC)this.GetValue( U ); }
      private set { this.SetValue( U, value ); }
    }

    public IGTableLayoutType RE {
      get { return (IGTableLayoutType)this.GetValue( W ); }
      private set { this.SetValue( W, value ); }
    }

    public double SE {
      get { return (double)this.GetValue( X ); }
      private set { this.SetValue( X, value ); }
    }

    /// <summary>
    /// Applies the base style first, then copies each value the new style resolves through Y into
    /// the matching local property. Values the style lacks keep what the table held before, and a
    /// null style changes nothing locally.
    /// </summary>
    public override NVC Style {
      set {
        base.Style = value;

        if( null == this.Style ) {
          return;
        }

        global::A.ParagraphBorders border = null;

        if( this.Style.Y<global::A.ParagraphBorders>( R, ref border ) ) {
          this.Border = border;
        }

        double doubleFunc = 0;

        if( this.Style.Y<double>( S, ref doubleFunc ) ) {
          this.OE = doubleFunc;
        }

        TextAlignment textAlignment = TextAlignment.Left;

        if( this.Style.Y<TextAlignment>( T, ref textAlignment ) ) {
          this.PE = textAlignment;
        }

        DQC dqc = null;

        if( this.Style.Y<DQC>( U, ref dqc ) ) {
          this.QE = dqc;
        }

        IGTableLayoutType tableLayoutType = IGTableLayoutType.Auto;

        if( this.Style.Y<IGTableLayoutType>( W, ref tableLayoutType ) ) {
          this.RE = tableLayoutType;
        }

        doubleFunc = 0.0;

        if( this.Style.Y<double>( X, ref doubleFunc ) ) {
          this.SE = doubleFunc;
        }
      }
    }

    /// <summary>
    /// True when there are no rows. SplitToNextPage checks this on a retry to stop recursing.
    /// </summary>
    public override bool VD {
      get { return 0 == this.Rows.Count; }
    }

    public List<LNC> Rows {
      get { return this.rows; }
      private set { this.rows = value; }
    }

    public MNC ColumnGrid {
      get { return this.columnGrid; }
      private set { this.columnGrid = value; }
    }

    #endregion PROPERTIES

    #region METHODS

    /// <summary>
    /// Clears both shared statics: the default style id and the table counter.
    /// </summary>
    public static void TE() {
      UMC.NE = null;
      UMC.UE();
    }

    public static void UE() {
      UMC.tableCounter = 0;
    }

    /// <summary>
    /// Lays out source as a new table under parent, or under a fresh page when it does not fit.
    /// Returns the table, the piece left on the last page after a split, or null when no rows were
    /// produced. width is the available width, and paragraph supplies the padding added to the page
    /// cursor first.
    /// </summary>
    public static UMC VE( Table source, NNC paragraph, double width, VCD parent, NVC style, ONC context ) {
      // The shared default table style, when set, is the base, and a non-null style argument is
      // merged on top of it.
      NVC parentStyle = null != UMC.NE ? context.X( UMC.NE ) : null;

      if( null != style ) {
        parentStyle = NVC.R( style, parentStyle, context );
      }

      JWD folioPagePart = parent.SP;
      // Only tables whose parent is a GWD can move to a new page, get row-edge margin corrections
      // and grid fitting, and be split at the page bottom.
      bool isMainDocumentPart = ( parent is GWD );
      double paddingWidth = ROC.E( paragraph, null, context );
      NND paperStyle = folioPagePart.BO.O;

      // If the cursor plus padding already reaches paperStyle G+I, layout restarts on a page from
      // context.BB with no padding. For example, Y 700 with padding 12 against G+I 710 gives 712 ≥
      // 710, so the table moves.
      if( isMainDocumentPart ) {

        // Table does not fit in page
        if( ( folioPagePart.BO.N.Y + paddingWidth ) >= ( paperStyle.G + paperStyle.I ) ) {
          folioPagePart = context.BB();
          parent = folioPagePart.AO as VCD;
          paddingWidth = 0;
        }
      }

      // Advance the cursor past the padding so the table's G starts below it.
      folioPagePart.BO.N.Y += paddingWidth;

      // X is moved by margins and reset on every row below. It is restored after the loop so that
      // later content is not shifted.
      double cachedX = folioPagePart.BO.N.X;
      UMC table = new UMC( folioPagePart.CreateElement( string.Empty, "tbl", JZC.B( 1060 ) ) as VCD );
      // The third table laid out since a reset gets JZC.B(1113) followed by "2".
      table.DE = JZC.B( 1113 ) + System.Convert.ToString( UMC.tableCounter++, CultureInfo.InvariantCulture );
      // NegativeInfinity in F marks that no row has been laid out yet. The first TableRow replaces
      // it, so the first-row block runs once.
      table.BoundingBox.F = Double.NegativeInfinity;
      table.BoundingBox.G = folioPagePart.BO.N.Y;

      FlowDirection direction = FlowDirection.LeftToRight;
      LNC lastRow = null;
      OOC totalLook = null;
      // The table element is attached before any row is built. It is detached again after the loop
      // if no rows resulted.
      parent.AppendChild( table.BindingElement );

      foreach( OpenXmlElement element in source.Elements() ) {
        TableProperties properties = element as TableProperties;

        // Table properties are merged onto the style built so far and replace the look flags, so
        // they affect only the rows that come after them.
        if( null != properties ) {
          ushort look = 0;
          parentStyle = NVC.R( parentStyle, UMC.WE( properties, out look, context ), context );
          totalLook = new OOC( look );
          continue;
        }

        TableGrid grid = element as TableGrid;

        if( null != grid ) {
          table.ReadColumnGrid( grid );
          continue;
        }

        TableRow tableRow = element as TableRow;

        if( null == tableRow ) {
          continue;
        }

        // Runs for the first row only. The style is applied here together with the flow direction
        // and the indentation stored in QE.
        if( Double.NegativeInfinity == table.BoundingBox.F ) {
          table.Style = parentStyle;
          direction = context.AB( parentStyle );
          DQC margin = table.QE;

          if( null != margin ) {
            // With left-to-right flow the indent moves the cursor right and takes width away. With
            // right-to-left flow only the width shrinks, because the table is anchored at X +
            // width.
            if( FlowDirection.LeftToRight == direction ) {
              if( ( margin.Left.HasValue ) && ( 0 != margin.Left.Value ) ) {
                folioPagePart.BO.N.X += margin.Left.Value;
                width -= margin.Left.Value;
              }
            } else {
              if( ( margin.Right.HasValue ) && ( 0 != margin.Right.Value ) ) {
                width -= margin.Right.Value;
              }
            }
          }

          // F becomes the anchor edge: X for left-to-right flow, X + width for right-to-left.
          table.BoundingBox.F = ( FlowDirection.LeftToRight == direction ) ?
            folioPagePart.BO.N.X : ( folioPagePart.BO.N.X + width );

          // In the main document part, the first cell's left margin is pulled out past the anchor
          // and both edge margins are added to the width. For example, width 400 with margins of 5
          // and 5 becomes 410, and F moves 5 to the left.
          if( isMainDocumentPart ) {
            DQC margin2 = UMC.GetRowEdgeMargins( tableRow, parentStyle, totalLook, context );

            if( margin2.Left.HasValue ) {
              folioPagePart.BO.N.X -= margin2.Left.Value;
              table.BoundingBox.F -= margin2.Left.Value;
              width += margin2.Left.Value;
            }

            if( margin2.Right.HasValue ) {
              width += margin2.Right.Value;
            }

            // For auto layout, ColumnGrid.D may change width by ref, using the first row, the
            // declared width SE, the anchor F, paperStyle F+H and BO.L.
            if( IGTableLayoutType.Auto == table.RE ) {
              table.ColumnGrid.D( tableRow, ref width, table.SE, table.BoundingBox.F,
                paperStyle.F + paperStyle.H, folioPagePart.BO.L );
            }
          }
        }

        // Rows need a style, so a table with no properties gets one built from the source element.
        if( null == parentStyle ) {
          parentStyle = new NVC( source );
        }

        // Each row gets the previous row to link to, and the returned row becomes the link for the
        // next one.
        lastRow = LNC.VE( tableRow, width, lastRow, table, isMainDocumentPart, parentStyle, totalLook, context );

        folioPagePart.BO.N.X = table.BoundingBox.F;
        table.BoundingBox.I += lastRow.BoundingBox.I;

        if( lastRow.BoundingBox.H > table.BoundingBox.H ) {
          table.BoundingBox.H = lastRow.BoundingBox.H;
        }
      }

      folioPagePart.BO.N.X = cachedX;

      // A table that produced no rows is detached, and the caller gets null.
      if( 0 == table.Rows.Count ) {
        parent.RemoveChild( table.BindingElement );

        return null;
      }

      // Outside the main document part, an auto-layout table whose H exceeds width is narrowed by
      // shrinking columns that are empty in every row.
      if( !isMainDocumentPart ) {
        if( IGTableLayoutType.Auto == table.RE ) {
          if( table.BoundingBox.H > width ) {
            table.ShrinkEmptyColumns( width );
          }
        }
      }

      // Alignment uses the final width and the direction taken from the style at the first row.
      table.AlignHorizontally( direction, width );

      if( isMainDocumentPart ) {
        double limitY = paperStyle.G + paperStyle.I;

        if( table.UD > limitY ) {
          table = table.SplitToNextPage( folioPagePart, limitY, context, false );
        }
      }

      // PD runs after any split, so merged-cell heights are reconciled on the table that is
      // returned.
      table.PD();
      return table;
    }

    /// <summary>
    /// Builds a table-level style from style-definition table properties: shading, borders, default
    /// cell margins, spacing, indentation and justification, each added only when present. The
    /// direction comes from the context defaults, not from the table itself.
    /// </summary>
    public static NVC WE( StyleTableProperties properties, ONC context ) {
      NVC result = new NVC( properties );
      FlowDirection direction = context.Defaults.FlowDirection;

      if( null != properties.Shading ) {
        result.FB<NNC>( properties.Shading, context );
      }

      if( null != properties.TableBorders ) {
        result.HB( properties.TableBorders, direction, context );
      }

      if( null != properties.TableCellMarginDefault ) {
        UMC.YE( result, properties.TableCellMarginDefault, direction );
      }

      if( null != properties.TableCellSpacing ) {
        UMC.XE( result, properties.TableCellSpacing );
      }

      if( null != properties.TableIndentation ) {
        UMC.AF( result, properties.TableIndentation, direction );
      }

      if( null != properties.TableJustification ) {
        UMC.ZE( result, properties.TableJustification );
      }

      return result;
    }

    /// <summary>
    /// Applies the same conversions as the style overload, plus fixed layout, look flags, the
    /// referenced table style and a dxa width. look stays 0 when the properties have no TableLook.
    /// </summary>
    public static NVC WE( TableProperties properties, out ushort look, ONC context ) {
      NVC result = new NVC( properties );
      result.OpenXmlStyleType = StyleValues.Table;
      FlowDirection direction = context.Defaults.FlowDirection;
      look = 0;

      if( null != properties.Shading ) {
        result.FB<NNC>( properties.Shading, context );
      }

      if( null != properties.TableBorders ) {
        result.HB( properties.TableBorders, direction, context );
      }

      if( null != properties.TableCellMarginDefault ) {
        UMC.YE( result, properties.TableCellMarginDefault, direction );
      }

      if( null != properties.TableCellSpacing ) {
        UMC.XE( result, properties.TableCellSpacing );
      }

      if( null != properties.TableIndentation ) {
        UMC.AF( result, properties.TableIndentation, direction );
      }

      if( null != properties.TableJustification ) {
        UMC.ZE( result, properties.TableJustification );
      }

      if( null != properties.TableLayout ) {
        if( null != properties.TableLayout.Type ) {
          if( TableLayoutValues.Fixed == properties.TableLayout.Type.Value ) {
            result.Setters.Add( RSC.F( UMC.W, IGTableLayoutType.Fixed ) );
          }
        }
      }

      if( null != properties.TableLook ) {
        look = UMC.BF( properties.TableLook );
      }

      // The referenced style is linked as BasedOn, and its id and type are taken over, only when
      // context.X finds it. An unknown id leaves the result typed Table with no base.
      if( null != properties.TableStyle ) {
        if( null != properties.TableStyle.Val ) {
          NVC baseStyle = context.X( properties.TableStyle.Val.Value );

          if( null != baseStyle ) {
            result.Id = properties.TableStyle.Val.Value;
            result.OpenXmlStyleType = baseStyle.OpenXmlStyleType;
            result.BasedOn = baseStyle;
          }
        }
      }

      // Only dxa widths are used, and dxa values are twentieths of a point. For example, 7200
      // becomes 360 before scaling by PQC.B, while any other unit adds nothing.
      if( null != properties.TableWidth ) {
        if( null != properties.TableWidth.Type ) {
          if( properties.TableWidth.Type.HasValue ) {
            TableWidthUnitValues unit = properties.TableWidth.Type.Value;

            if( TableWidthUnitValues.Dxa == unit ) {
              if( null != properties.TableWidth.Width ) {
                if( properties.TableWidth.Width.HasValue ) {
                  result.Setters.Add( RSC.F( UMC.X,
                    PQC.E( properties.TableWidth.Width.Value ) / 20.0 * PQC.B ) );
                }
              }
            }
          }
        }
      }

      return result;
    }

    /// <summary>
    /// Resolves the conditional-format overrides of table style styleId that apply to one cell or
    /// row. Each override type is taken when its UYC state is set and the look permits it. Matches
    /// are combined through NVC.R in a fixed order: first and last row, first and last column,
    /// bands, then corners. Returns null when the style is unknown, is not held by a Style element,
    /// or no override applies.
    /// </summary>
    [SuppressMessage( "Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity",
      Justification = "Impossible to reduce the complexity, this code is easy to understand." )]
    public static NVC WE( ConditionalFormatStyle conditionalFormat, string styleId, OOC look, UYC parentStates, ONC context ) {
      NVC tableStyle = context.X( styleId );

      if( ( null == tableStyle ) || ( null == tableStyle.OpenXmlStyle ) ) {
        return null;
      }

      // The override definitions are children of the Style element that holds the resolved
      // properties, so the parent is needed.
      Style style = tableStyle.OpenXmlStyle.Parent as Style;

      if( null == style ) {
        return null;
      }

      NVC result = null;
      UYC states = new UYC( conditionalFormat );

      // Row and column overrides need both the state bit and the matching look bit. For example,
      // states.N without look.H skips FirstRow.
      if( states.N && look.H ) {
        result = UMC.GetTableStyleOverride( style, TableStyleOverrideValues.FirstRow, context );
      }

      if( states.O && look.I ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.LastRow, context ), context );
      }

      if( states.P && look.J ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.FirstColumn, context ), context );
      }

      if( states.Q && look.K ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.LastColumn, context ), context );
      }

      // Vertical bands apply only while look.M is clear. If look.L is set and the merged borders
      // have a top or bottom, M(false) is called on them.
      if( states.R && !look.M ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.Band1Vertical, context ), context );
        NPC borders = null;

        if( null != result ) {
          result.Y<NPC>( CYC.R, ref borders );
        }

        if( ( null != borders ) && look.L ) {
          if( ( null != borders.Top ) || ( null != borders.Bottom ) ) {
            borders.M( false );
          }
        }
      }

      if( states.S && !look.M ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.Band2Vertical, context ), context );
        NPC borders = null;

        if( null != result ) {
          result.Y<NPC>( CYC.R, ref borders );
        }

        if( ( null != borders ) && look.L ) {
          if( ( null != borders.Top ) || ( null != borders.Bottom ) ) {
            borders.M( false );
          }
        }
      }

      // Horizontal bands are the mirror case: they need look.L clear, and look.M together with a
      // left or right border leads to M(true).
      if( states.T && !look.L ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.Band1Horizontal, context ), context );
        NPC borders = null;

        if( null != result ) {
          result.Y<NPC>( CYC.R, ref borders );
        }

        if( ( null != borders ) && look.M ) {
          if( ( null != borders.Left ) || ( null != borders.Right ) ) {
            borders.M( true );
          }
        }
      }

      if( states.U && !look.L ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.Band2Horizontal, context ), context );
        NPC borders = null;

        if( null != result ) {
          result.Y<NPC>( CYC.R, ref borders );
        }

        if( ( null != borders ) && look.M ) {
          if( ( null != borders.Left ) || ( null != borders.Right ) ) {
            borders.M( true );
          }
        }
      }

      // Corner-cell overrides depend only on their state bit, never on the look.
      if( states.V ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.NorthEastCell, context ), context );
      }

      if( states.W ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.NorthWestCell, context ), context );
      }

      if( states.X ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.SouthEastCell, context ), context );
      }

      if( states.Y ) {
        result = NVC.R( result, UMC.GetTableStyleOverride( style, TableStyleOverrideValues.SouthWestCell, context ), context );
      }

      // When parentStates from the enclosing row are given, the borders are adjusted again if the
      // parent held N/O or P/Q, using the same look checks as the band cases.
      if( null != result ) {
        if( null != parentStates ) {
          NPC borders = null;
          result.Y<NPC>( CYC.R, ref borders );

          if( null != borders ) {
            if( look.M ) {
              if( parentStates.N || parentStates.O ) {
                if( ( null != borders.Left ) || ( null != borders.Right ) ) {
                  borders.M( true );
                }
              }
            }

            if( look.L ) {
              if( parentStates.P || parentStates.Q ) {
                if( ( null != borders.Top ) || ( null != borders.Bottom ) ) {
                  borders.M( false );
                }
              }
            }
          }
        }

        // The states are stored under V so that a later call can hand them back as parentStates,
        // as GetRowEdgeMargins does.
        result.Setters.Add( RSC.F( UMC.V, states ) );
      }

      return result;
    }

    /// <summary>
    /// Adds spacing under S only for a positive dxa width. A missing type counts as dxa, and any
    /// other type adds nothing. Example: 40 gives 40 / 20 = 2, then 2 × PQC.B.
    /// </summary>
    public static void XE( NVC style, TableCellSpacing spacing ) {
      if( null != spacing.Width ) {
        if( spacing.Width.HasValue ) {
          if( null != spacing.Type ) {
            if( TableWidthUnitValues.Dxa != spacing.Type.Value ) {
              return;
            }
          }

          double value = PQC.E( spacing.Width.Value ) / 20.0 * PQC.B;

          if( 0 < value ) {
            style.Setters.Add( RSC.F( UMC.S, value ) );
          }
        }
      }
    }

    /// <summary>
    /// Collects the default cell margins into one DQC and adds it under CYC.FD only if at least one
    /// side was read. Start and end follow the flow direction. A side read later overwrites the
    /// same edge, so with left-to-right flow start replaces left and end replaces right.
    /// </summary>
    [SuppressMessage( "Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity",
      Justification = "Impossible to reduce the complexity, this code is easy to understand." )]
    public static void YE( NVC style, TableCellMarginDefault p, FlowDirection direction ) {
      // Counts the sides actually read, so a block whose widths are all missing or non-dxa adds no
      // setter and its zero defaults are never applied.
      int marginCount = 0;
      DQC margin = new DQC( 0.0 );

      if( null != p.TableCellLeftMargin ) {
        if( null != p.TableCellLeftMargin.Width ) {
          if( p.TableCellLeftMargin.Width.HasValue ) {
            if( ( null == p.TableCellLeftMargin.Type ) ||
                ( TableWidthValues.Dxa == p.TableCellLeftMargin.Type.Value ) ) {
              margin.Left = (short)p.TableCellLeftMargin.Width / 20 * PQC.B;
              ++marginCount;
            }
          }
        }
      }

      if( null != p.StartMargin ) {
        if( null != p.StartMargin.Width ) {
          if( p.StartMargin.Width.HasValue ) {
            if( ( null == p.StartMargin.Type ) ||
                ( TableWidthUnitValues.Dxa == p.StartMargin.Type.Value ) ) {
              ++marginCount;

              if( FlowDirection.LeftToRight == direction ) {
                margin.Left = PQC.E( p.StartMargin.Width.Value ) / 20.0 * PQC.B;
              } else {
                margin.Right = PQC.E( p.StartMargin.Width.Value ) / 20.0 * PQC.B;
              }
            }
          }
        }
      }

      if( null != p.TopMargin ) {
        if( null != p.TopMargin.Width ) {
          if( p.TopMargin.Width.HasValue ) {
            if( ( null == p.TopMargin.Type ) ||
                ( TableWidthUnitValues.Dxa == p.TopMargin.Type.Value ) ) {
              margin.Top = PQC.E( p.TopMargin.Width.Value ) / 20.0 * PQC.B;
              ++marginCount;
            }
          }
        }
      }

      if( null != p.TableCellRightMargin ) {
        if( null != p.TableCellRightMargin.Width ) {
          if( p.TableCellRightMargin.Width.HasValue ) {
            if( ( null == p.TableCellRightMargin.Type ) ||
                ( TableWidthValues.Dxa == p.TableCellRightMargin.Type.Value ) ) {
              margin.Right = (short)p.TableCellRightMargin.Width / 20 * PQC.B;
              ++marginCount;
            }
          }
        }
      }

      if( null != p.EndMargin ) {
        if( null != p.EndMargin.Width ) {
          if( p.EndMargin.Width.HasValue ) {
            if( ( null == p.EndMargin.Type ) ||
                ( TableWidthUnitValues.Dxa == p.EndMargin.Type.Value ) ) {
              ++marginCount;

              if( FlowDirection.LeftToRight == direction ) {
                margin.Right = PQC.E( p.EndMargin.Width.Value ) / 20.0 * PQC.B;
              } else {
                margin.Left = PQC.E( p.EndMargin.Width.Value ) / 20.0 * PQC.B;
              }
            }
          }
        }
      }

      if( null != p.BottomMargin ) {
        if( null != p.BottomMargin.Width ) {
          if( p.BottomMargin.Width.HasValue ) {
            if( ( null == p.BottomMargin.Type ) ||
                ( TableWidthUnitValues.Dxa == p.BottomMargin.Type.Value ) ) {
              margin.Bottom = PQC.E( p.BottomMargin.Width.Value ) / 20.0 * PQC.B;
              ++marginCount;
            }
          }
        }
      }

      if( 0 != marginCount ) {
        style.Setters.Add( RSC.F( CYC.FD, margin ) );
      }
    }

    /// <summary>
    /// Only Center and Right map to their own alignment. Every other value maps to Left, and the
    /// setter is added whenever Val is present.
    /// </summary>
    public static void ZE( NVC style, TableJustification justification ) {
      if( null == justification.Val ) {
        return;
      }

      TextAlignment alignment = TextAlignment.Left;

      switch( justification.Val.Value ) {
      case TableRowAlignmentValues.Center: alignment = TextAlignment.Center; break;
      case TableRowAlignmentValues.Right:  alignment = TextAlignment.Right; break;
      default: break;
      }

      style.Setters.Add( RSC.F( UMC.T, alignment ) );
    }

    /// <summary>
    /// Stores the indentation as a DQC under U on the side the table starts from: Left for
    /// left-to-right, Right for right-to-left, with the other sides at 0. A missing type counts as
    /// dxa, and other types add nothing.
    /// </summary>
    public static void AF( NVC style, TableIndentation indentation, FlowDirection direction ) {
      if( null != indentation.Width ) {
        if( indentation.Width.HasValue ) {
          if( null != indentation.Type ) {
            if( TableWidthUnitValues.Dxa != indentation.Type.Value ) {
              return;
            }
          }

          DQC margin = new DQC( 0.0 );

          switch( direction ) {
          default: return;

          case FlowDirection.LeftToRight:
            margin.Left = (int)indentation.Width / 20 * PQC.B;
            break;

          case FlowDirection.RightToLeft:
            margin.Right = (int)indentation.Width / 20 * PQC.B;
            break;
          }

          style.Setters.Add( RSC.F( UMC.U, margin ) );
        }
      }
    }

    /// <summary>
    /// Returns the look as a bit mask. A present Val is parsed as hexadecimal and returned at once,
    /// so "1A0" gives 0x1A0 whatever the other attributes say, and unparsable text gives 0. Without
    /// Val, each true attribute sets one bit, so FirstRow plus FirstColumn gives 0x20 | 0x80 =
    /// 0xA0.
    /// </summary>
    public static ushort BF( TableLook look ) {
      ushort ruFlags = 0;

      if( null != look.Val ) {
        if( look.Val.HasValue ) {
          try {
            ruFlags = Convert.ToUInt16( look.Val.Value, 16 );
          } catch( ArgumentException ) {
          } catch( FormatException ) {
          } catch( OverflowException ) {
          }

          return ruFlags;
        }
      }

      if( null != look.FirstRow ) {
        if( (bool)look.FirstRow ) {
          ruFlags |= 0x20;
        }
      }

      if( null != look.LastRow ) {
        if( (bool)look.LastRow ) {
          ruFlags |= 0x40;
        }
      }

      if( null != look.FirstColumn ) {
        if( (bool)look.FirstColumn ) {
          ruFlags |= 0x80;
        }
      }

      if( null != look.LastColumn ) {
        if( (bool)look.LastColumn ) {
          ruFlags |= 0x100;
        }
      }

      if( null != look.NoHorizontalBand ) {
        if( (bool)look.NoHorizontalBand ) {
          ruFlags |= 0x200;
        }
      }

      if( null != look.NoVerticalBand ) {
        if( (bool)look.NoVerticalBand ) {
          ruFlags |= 0x400;
        }
      }

      return ruFlags;
    }

    /// <summary>
    /// Builds a copy on page part kp. Each row is cloned, linked to the previous cloned row through
    /// RF and added through CF, then the grid, style (through S), id and bounding box are copied.
    /// XD and SplitToNextPage rely on the copy keeping rows at the same indices.
    /// </summary>
    public override SMC ND( JWD kp ) {
      UMC cloned = new UMC( kp.CreateElement( string.Empty, "tbl", JZC.B( 1060 ) ) as VCD );
      LNC last = null;

      foreach( LNC row in this.Rows ) {
        LNC cloneRow = row.ND( kp ) as LNC;

        if( null != cloneRow ) {
          cloneRow.RF( last, cloned );
          cloned.CF( cloneRow );
          last = cloneRow;
        }
      }

      cloned.ColumnGrid = new MNC( this.ColumnGrid );

      if( null != this.Style ) {
        cloned.Style = this.Style.S();
      }

      cloned.DE = this.DE;
      cloned.BoundingBox.F = this.BoundingBox.F;
      cloned.BoundingBox.G = this.BoundingBox.G;
      cloned.BoundingBox.H = this.BoundingBox.H;
      cloned.BoundingBox.I = this.BoundingBox.I;
      return cloned;
    }

    /// <summary>
    /// Reconciles each cell with its row after layout. Cells outside a merge are finalized through
    /// OD, and Restart cells are resized to their row. Other cells call TH, find the Restart cell
    /// above them in the same column, and grow either that cell or the current row so that the
    /// merge and the rows it spans end together.
    /// </summary>
    public override void PD() {
      foreach( LNC row in this.Rows ) {
        foreach( CYC item in row.Cells ) {
          switch( item.MH ) {
          case IGTableCellVerticalMergeType.None:
            item.OD();
            continue;

          case IGTableCellVerticalMergeType.Restart:
            if( ( item.BoundingBox.I < row.BoundingBox.I ) ||
                ( ( null == row.Next ) && ( item.BoundingBox.I > row.BoundingBox.I ) ) ) {
              item.SH( 0.0, 0.0, 0.0, row.BoundingBox.I - item.BoundingBox.I );
            }

            item.OD();
            continue;

          default:
            item.TH();
            break;
          }

          LNC previousRow = row.Previous as LNC;

          if( null == previousRow ) {
            continue;
          }

          int column = item.OH;
          double mergeOffsetY = row.BoundingBox.I + previousRow.BoundingBox.I;
          CYC verticalMergeCellPrevious = previousRow.QF( column );

          // Walk upward through non-Restart cells in the same column. Running out of rows without
          // a Restart leaves nothing to adjust.
          while( ( null != verticalMergeCellPrevious ) && ( IGTableCellVerticalMergeType.Restart != verticalMergeCellPrevious.MH ) ) {
            previousRow = verticalMergeCellPrevious.Parent.Previous as LNC;

            if( null == previousRow ) {
              verticalMergeCellPrevious = null;
              break;
            }

            mergeOffsetY += previousRow.BoundingBox.I;
            verticalMergeCellPrevious = previousRow.QF( column );
          }

          if( null == verticalMergeCellPrevious ) {
            continue;
          }

          // If this row ends below the start cell, the start cell grows by the gap.
          double mergeBottom = verticalMergeCellPrevious.BoundingBox.G + verticalMergeCellPrevious.BoundingBox.I;
          double rowBottom = row.BoundingBox.G + row.BoundingBox.I;

          if( rowBottom > mergeBottom ) {
            verticalMergeCellPrevious.SH( 0.0, 0.0, 0.0, rowBottom - mergeBottom );
          } else if( verticalMergeCellPrevious.BoundingBox.I > mergeOffsetY ) {
            // Current row expanding to fit cell.
            LNC nextRow = row.Next as LNC;

            // Only the last row of a merge absorbs the surplus. If the next row continues the same
            // column, nextRow stays non-null and this row is left unchanged.
            if( null != nextRow ) {
              CYC nextCell = nextRow.QF( column );

              if( ( null == nextCell ) || ( IGTableCellVerticalMergeType.Continue != nextCell.MH ) ) {
                nextRow = null;
              }
            }

            if( null == nextRow ) {
              // Height of entire rows merged by the cell
              double newCellHeight = verticalMergeCellPrevious.BoundingBox.I - mergeOffsetY;
              // Example: a start cell with I 50 over rows totalling 35 gives 15, added to the
              // row's height, the row box, the table box and the page cursor.
              row.Height.Value += newCellHeight;
              row.BoundingBox.I += newCellHeight;
              this.BoundingBox.I += newCellHeight;
              this.BindingElement.SP.BO.N.Y += newCellHeight;

              // Earlier cells in the row grow too. A Continue sibling instead grows the Restart
              // cell of its own merge, found by the same upward walk.
              for( CYC sibling = item.Previous as CYC; null != sibling; sibling = sibling.Previous as CYC ) {
                if( IGTableCellVerticalMergeType.Continue != sibling.MH ) {
                  sibling.SH( 0.0, 0.0, 0.0, newCellHeight );
                  sibling.OD();
                } else {
                  LNC ownerRow = row.Previous as LNC;
                  int siblingColumn = sibling.OH;
                  CYC verticalMergeCell = ownerRow.QF( siblingColumn );

                  while( ( null != verticalMergeCell ) && ( IGTableCellVerticalMergeType.Restart != verticalMergeCell.MH ) ) {
                    ownerRow = verticalMergeCell.Parent.Previous as LNC;

                    if( null == ownerRow ) {
                      verticalMergeCell = null;
                      break;
                    }

                    verticalMergeCell = ownerRow.QF( siblingColumn );
                  }

                  if( null != verticalMergeCell ) {
                    verticalMergeCell.SH( 0.0, 0.0, 0.0, newCellHeight );
                    verticalMergeCell.OD();
                  }
                }
              }

              // Later cells only grow, without OD, and every following row moves down by the same
              // amount.
              for( CYC sibling = item.Next as CYC; null != sibling; sibling = sibling.Next as CYC ) {
                sibling.SH( 0.0, 0.0, 0.0, newCellHeight );
              }

              for( LNC followingRow = row.Next as LNC; null != followingRow; followingRow = followingRow.Next as LNC ) {
                followingRow.RD( 0.0, newCellHeight );
              }
            }
          }

          // The start cell takes this cell's bottom border when CSC.N holds for its own bottom
          // border but not for this cell's.
          if( null != verticalMergeCellPrevious.Border ) {
            if( null != item.Border ) {
              if( CSC.N( verticalMergeCellPrevious.Border.Bottom ) ) {
                if( !CSC.N( item.Border.Bottom ) ) {
                  verticalMergeCellPrevious.Border.Bottom = item.Border.Bottom;
                }
              }
            }
          }

          verticalMergeCellPrevious.OD();
        }
      }
    }

    /// <summary>
    /// Moves the table's own box through the base, then each row, so rows and table stay in step.
    /// </summary>
    public override void RD( double xOffset, double yOffset ) {
      base.RD( xOffset, yOffset );

      foreach( LNC row in this.Rows ) {
        row.RD( xOffset, yOffset );
      }
    }

    /// <summary>
    /// Splits this table at endBottom: the part above stays here and the rest stays in at. at must
    /// be a table with the same row count and the same F and G, normally a copy made by ND. Returns
    /// false, with lost 0, when at does not qualify or no row needs splitting.
    /// </summary>
    public override bool XD( TMC at, double endBottom, out double lost ) {
      lost = 0;
      UMC clonedTable = at as UMC;

      if( null == clonedTable ) {
        return false;
      }

      if( ( this.Rows.Count != clonedTable.Rows.Count ) ||
          ( ( clonedTable.BoundingBox.F != this.BoundingBox.F ) ||
            ( clonedTable.BoundingBox.G != this.BoundingBox.G ) ) ) {
        return false;
      }

      List<MVC.KVC<int, int>> verticalMergeCells = null;

      for( int i = 0; i < this.Rows.Count; ++i ) {
        LNC row = this.Rows[i];

        // Only rows flagged with IRC.D are scanned for merge starts that reach past endBottom.
        if( ( row.Flags & IRC.D ) != 0 ) {
          UMC.CollectVerticalMergeStarts( ref verticalMergeCells, i, endBottom, row );
        }

        double bottom = row.PF;

        // The first row whose PF exceeds endBottom, or that reports ZMC.B, is split against its
        // counterpart in the copy.
        if( ( bottom > endBottom ) || ( row.ME( ZMC.B ) ) ) {
          LNC clonedRow = clonedTable.Rows[i];
          row.XD( clonedRow, endBottom, out lost );
          row.Next = null;

          if( null != verticalMergeCells ) {
            this.SplitVerticalMerges( verticalMergeCells, row, i, endBottom, clonedRow, clonedTable );
          }

          // Undo all the rows not painted
          int index = i + 1;

          // With ZMC.E the split row itself is also dropped here, and the previous row becomes the
          // last one.
          if( row.ME( ZMC.E ) ) {
            --index;

            if( null != row.Previous ) {
              row.Previous.Next = null;
            }
          }

          while( index < this.Rows.Count ) {
            row = this.Rows[index];
            this.BoundingBox.I -= row.BoundingBox.I;
            this.BindingElement.RemoveChild( row.BindingElement );
            this.Rows.RemoveAt( index );
          }

          // Check/Add blank space to rows
          this.FillBottomSpace( endBottom );
          this.PD();
          lost = -this.BoundingBox.I;

          // The copy drops every row before the split row, and the split row too when its part
          // reports ZMC.E. Its remaining rows are then summed again into I.
          if( clonedRow.ME( ZMC.E ) ) {
            ++i;
          }

          while( i > 0 ) {
            clonedTable.BindingElement.RemoveChild( clonedTable.Rows[0].BindingElement );
            clonedTable.Rows.RemoveAt( 0 );
            --i;
          }

          if( 0 < clonedTable.Rows.Count ) {
            clonedTable.Rows[0].Previous = null;
          }

          clonedTable.BoundingBox.I = 0.0;

          for( index = 0; index < clonedTable.Rows.Count; ++index ) {
            clonedTable.BoundingBox.I += clonedTable.Rows[index].BoundingBox.I;
          }

          return true;
        }
      }

      return false;
    }

    /// <summary>
    /// Delegates to ME with the same ZMC value.
    /// </summary>
    public override bool YD( ZMC eh ) {
      return this.ME( eh );
    }

    /// <summary>
    /// Returns false with lost 0 when UD fits. Otherwise lost is the overflow UD − endBottom, a
    /// copy on the same page part goes to XD, and the result is true only when XD could not split.
    /// The lost value from XD is not used.
    /// </summary>
    public override bool YD( double endBottom, out double lost ) {
      double f = this.UD;

      if( f <= endBottom ) {
        // The whole table fits
        lost = 0;
        return false;
      }

      lost = f - endBottom;
      UMC clonedTable = this.ND( this.BindingElement.SP ) as UMC;
      return !this.XD( clonedTable, endBottom, out f );
    }

    /// <summary>
    /// Keeps Rows and the element's children in the same order, which the index-based splitting
    /// depends on.
    /// </summary>
    public void CF( LNC row ) {
      this.Rows.Add( row );
      this.BindingElement.AppendChild( row.BindingElement );
    }

    /// <summary>
    /// Returns the first TableStyleProperties child of style with the requested type, merged from
    /// its paragraph, run, table, row and cell properties in that order and typed Table. Returns
    /// null when no child matches.
    /// </summary>
    private static NVC GetTableStyleOverride( Style style, TableStyleOverrideValues type, ONC context ) {
      TableStyleProperties tableStyle = null;

      foreach( OpenXmlElement element in style.Elements() ) {
        tableStyle = element as TableStyleProperties;

        if( null == tableStyle ) {
          continue;
        }

        if( null == tableStyle.Type ) {
          continue;
        }

        if( type != tableStyle.Type.Value ) {
          continue;
        }

        NVC result = new NVC( tableStyle );

        if( null != tableStyle.StyleParagraphProperties ) {
          result = NVC.R( result, NNC.WE( tableStyle.StyleParagraphProperties, context ), context );
        }

        if( null != tableStyle.RunPropertiesBaseStyle ) {
          result = NVC.R( result, ZRC.WE( tableStyle.RunPropertiesBaseStyle, context ), context );
        }

        // Table-level parts of an override go through the same helpers as WE, with direction taken
        // from the context defaults.
        if( null != tableStyle.TableStyleConditionalFormattingTableProperties ) {
          TableStyleConditionalFormattingTableProperties properties = tableStyle.TableStyleConditionalFormattingTableProperties;
          FlowDirection direction = context.Defaults.FlowDirection;

          if( null != properties.Shading ) {
            result.FB<NNC>( properties.Shading, context );
          }

          if( null != properties.TableBorders ) {
            result.HB( properties.TableBorders, direction, context );
          }

          if( null != properties.TableCellMarginDefault ) {
            UMC.YE( result, properties.TableCellMarginDefault, direction );
          }

          if( null != properties.TableCellSpacing ) {
            UMC.XE( result, properties.TableCellSpacing );
          }

          if( null != properties.TableIndentation ) {
            UMC.AF( result, properties.TableIndentation, direction );
          }

          if( null != properties.TableJustification ) {
            UMC.ZE( result, properties.TableJustification );
          }
        }

        if( null != tableStyle.TableStyleConditionalFormattingTableRowProperties ) {
          result = NVC.R( result, LNC.WE( tableStyle.TableStyleConditionalFormattingTableRowProperties ), context );
        }

        if( null != tableStyle.TableStyleConditionalFormattingTableCellProperties ) {
          result = NVC.R( result, CYC.WE( tableStyle.TableStyleConditionalFormattingTableCellProperties, context ), context );
        }

        result.OpenXmlStyleType = StyleValues.Table;
        return result;
      }

      return null;
    }

    /// <summary>
    /// Returns the resolved CYC.FD margin of the row's first cell as Left and of its last cell as
    /// Right. Both start null, so a one-cell row leaves Right null, and a cell without a margin
    /// sets its side to null. Row properties and exceptions are merged in as they appear, and
    /// exceptions with nonzero flags replace look.
    /// </summary>
    private static DQC GetRowEdgeMargins( TableRow row, NVC style, OOC look, ONC context ) {
      DQC tpbResult = new DQC( (double?)null );
      DQC margin;
      NVC temp = ( null != style ) ? style.S() : new NVC( row );

      bool first = true;

      foreach( OpenXmlElement element in row.Elements() ) {
        TableRowProperties rowProperties = element as TableRowProperties;

        if( null != rowProperties ) {
          temp = NVC.R( temp, LNC.WE( rowProperties, style, look, context ), context );
          continue;
        }

        TablePropertyExceptions exceptions = element as TablePropertyExceptions;

        if( null != exceptions ) {
          ushort ruFlags = 0;
          temp = NVC.R( temp, LNC.WE( exceptions, out ruFlags, context ), context );

          if( 0 != ruFlags ) {
            look = new OOC( ruFlags );
          }

          continue;
        }

        TableCell cell = element as TableCell;

        if( null == cell ) {
          continue;
        }

        if( null == temp ) {
          temp = new NVC( row );
        }

        // Cell styles are resolved against the table style id, with the states an earlier cell
        // stored under V passed as parentStates.
        if( null != cell.TableCellProperties ) {
          UYC ssStates = null;
          temp.Y<UYC>( UMC.V, ref ssStates );
          temp = NVC.R( temp, CYC.WE( cell.TableCellProperties, null != style ? style.Id : null, look, ssStates, context ), context );
        }

        margin = null;
        temp.Y<DQC>( CYC.FD, ref margin );

        // Every cell after the first overwrites Right, so only the last cell's value remains.
        if( first ) {
          first = false;
          tpbResult.Left = ( null == margin ) ? null : margin.Left;
        } else {
          tpbResult.Right = ( null == margin ) ? null : margin.Right;
        }
      }

      return tpbResult;
    }

    private static void CollectVerticalMergeStarts( ref List<MVC.KVC<int, int>> verticalMergeCells, int rowIndex, double endBottom, LNC row ) {
      NPD temp;

      for( int i = 0; i < row.Cells.Count; ++i ) {
        CYC item = row.Cells[i];

        if( IGTableCellVerticalMergeType.Restart != item.MH ) {
          continue;
        }

        if( item.VD ) {
          continue;
        }

        temp = item.KD;
        double bottom = temp.G + temp.I;

        if( bottom <= endBottom ) {
          continue;
        }

        if( null == verticalMergeCells ) {
          verticalMergeCells = new List<MVC.KVC<int, int>>();
        }

        verticalMergeCells.Add( new MVC.KVC<int, int>( rowIndex, i ) );
      }
    }

    /// <summary>
    /// Moves the rows that do not fit above endBottom onto a copy of the table on a page from
    /// context.BB, trims both tables, and returns the piece on the new page. Returns this when
    /// nothing had to move or nothing was left for the new page. A piece that still overflows is
    /// split again with isRetry set.
    /// </summary>
    private UMC SplitToNextPage( JWD page, double endBottom, ONC context, bool isRetry ) {
      LNC cachedRow;
      List<MVC.KVC<int, int>> verticalMergeCells = null;

      for( int i = 0; i < this.Rows.Count; ++i ) {
        cachedRow = this.Rows[i];

        if( ( cachedRow.Flags & IRC.D ) != 0 ) {
          UMC.CollectVerticalMergeStarts( ref verticalMergeCells, i, endBottom, cachedRow );
        }

        double bottom = cachedRow.PF;

        // Rows whose PF is within endBottom and that do not report ZMC.B stay on this page.
        if( ( bottom <= endBottom ) && ( !cachedRow.ME( ZMC.B ) ) ) {
          continue;
        }

        page = context.BB();
        UMC newTable = this.ND( page ) as UMC;
        ( page.AO as VCD ).AppendChild( newTable.BindingElement );
        // The copy has the same rows, so index i selects the counterpart of the row being split.
        LNC row = newTable.Rows[i];
        double lost = 0.0;
        cachedRow.XD( row, endBottom, out lost );
        cachedRow.Next = null;

        if( null != verticalMergeCells ) {
          this.SplitVerticalMerges( verticalMergeCells, cachedRow, i, endBottom, row, newTable );
        }

        // Undo all the rows not painted
        int index = i + 1;

        if( cachedRow.ME( ZMC.E ) ) {
          --index;

          if( null != cachedRow.Previous ) {
            cachedRow.Previous.Next = null;
          }
        }

        while( index < this.Rows.Count ) {
          cachedRow = this.Rows[index];
          this.BoundingBox.I -= cachedRow.BoundingBox.I;
          this.BindingElement.RemoveChild( cachedRow.BindingElement );
          this.Rows.RemoveAt( index );
        }

        // Check/Add blank space to rows
        this.FillBottomSpace( endBottom );

        // Recompute sizes and offsets of rows and cells
        this.PD();

        if( row.ME( ZMC.E ) ) {
          ++i;
        }

        while( i > 0 ) {
          newTable.BindingElement.RemoveChild( newTable.Rows[0].BindingElement );
          newTable.Rows.RemoveAt( 0 );
          --i;
        }

        // If trimming left the copy with no rows, this table is returned.
        if( 0 == newTable.Rows.Count ) {
          return this;
        }

        cachedRow = newTable.Rows[0];
        cachedRow.Previous = null;
        // The piece is moved so its top matches the new page's O.G, and lost is reused as that
        // shift. For example, a top of 650 and O.G 72 move it by −578.
        newTable.BoundingBox.G = cachedRow.BoundingBox.G;
        lost = page.BO.O.G - newTable.BoundingBox.G;
        newTable.RD( 0.0, lost );
        newTable.BoundingBox.I = 0.0;

        for( index = 0; index < newTable.Rows.Count; ++index ) {
          newTable.BoundingBox.I += newTable.Rows[index].BoundingBox.I;
        }

        // Still too tall, so split again against the same endBottom that was passed in.
        if( newTable.UD > endBottom ) {
          if( isRetry && this.VD ) {
            /* 
             * After all the cleanup the table still does not fit into the page. 
             * This causes an infinite loop if not aborted.
             */
            return newTable;
          }

          return newTable.SplitToNextPage( page, endBottom, context, true );
        }

        // Advance the new page's cursor past the piece that fit.
        page.BO.N.Y += newTable.BoundingBox.I;
        return newTable;
      }

      return this;
    }

    /// <summary>
    /// Shifts the table within width. Left under right-to-left and Right under left-to-right move
    /// it by width − H, and Center by half of that, so width 400 with H 300 centres with a shift of
    /// 50. There is no shift when H is at least width.
    /// </summary>
    private void AlignHorizontally( FlowDirection direction, double width ) {
      switch( this.PE ) {
      default: break;
      case TextAlignment.Left:

        if( FlowDirection.RightToLeft == direction ) {
          double dx = width - this.BoundingBox.H;

          if( 0 < dx ) {
            this.RD( -dx, 0 );
          }
        }

        break;
      case TextAlignment.Center: {
          double dx = ( width - this.BoundingBox.H ) / 2.0;

          if( 0 < dx ) {
            this.RD( dx, 0 );
          }

          break;
        }
      case TextAlignment.Right:

        if( FlowDirection.LeftToRight == direction ) {
          double dx = width - this.BoundingBox.H;

          if( 0 < dx ) {
            this.RD( dx, 0 );
          }
        }

        break;
      }
    }

    /// <summary>
    /// Each GridColumn with a width adds one scaled dxa value in document order. Columns without a
    /// width add nothing, so later widths move up in the list.
    /// </summary>
    private void ReadColumnGrid( TableGrid grid ) {
      foreach( OpenXmlElement element in grid.Elements() ) {
        GridColumn gridColumn = element as GridColumn;

        if( null == gridColumn ) {
          continue;
        }

        if( null == gridColumn.Width ) {
          continue;
        }

        if( !gridColumn.Width.HasValue ) {
          continue;
        }

        this.ColumnGrid.Add( PQC.E( gridColumn.Width.Value ) / 20.0 * PQC.B );
      }
    }

    /// <summary>
    /// Takes the overflow H − width out of columns whose cell is VD in every row, split equally,
    /// and moves each later such column left by what earlier ones lost. Example: H 500, width 440
    /// and columns 1 and 3 shrink each by 30 and move column 3 by −30. Columns are counted from row
    /// 0.
    /// </summary>
    private void ShrinkEmptyColumns( double width ) {
      int count;
      List<int> columnsToFill = null;

      for( int i = 0; i < this.Rows[0].Cells.Count; ++i ) {
        count = 0;

        for( int j = 0; j < this.Rows.Count; ++j ) {
          if( this.Rows[j].Cells[i].VD ) {
            ++count;
          }
        }

        if( count != this.Rows.Count ) {
          continue;
        }

        if( null == columnsToFill ) {
          columnsToFill = new List<int>();
        }

        columnsToFill.Add( i );
      }

      if( null != columnsToFill ) {
        double shrink = ( this.BoundingBox.H - width ) / columnsToFill.Count;
        double dx = 0.0;

        foreach( int columnIndex in columnsToFill ) {
          for( int i = 0; i < this.Rows.Count; ++i ) {
            CYC empty = this.Rows[i].Cells[columnIndex];
            empty.BoundingBox.H -= shrink;

            if( 0 != dx ) {
              empty.RD( dx, 0.0 );
            }
          }

          dx -= shrink;
        }
      }
    }

    /// <summary>
    /// For each recorded merge start in a row other than the split row, splits the start cell
    /// against its counterpart in the copy. CYC.RH then joins the copy's part to the split row's
    /// cell in the same column, so the merge continues in the copy.
    /// </summary>
    private void SplitVerticalMerges( List<MVC.KVC<int, int>> verticalMergeCells, LNC cachedRow, int rowIndex, double endBottom, LNC splitRow, UMC clonedTable ) {
      double lost;

      foreach( MVC.KVC<int, int> entry in verticalMergeCells ) {
        if( entry.First == rowIndex ) { continue; }

        if( entry.Second >= splitRow.Cells.Count ) { continue; }

        LNC newRow = this.Rows[entry.First];
        LNC clonedNewRow = clonedTable.Rows[entry.First];
        CYC newCell = newRow.Cells[entry.Second];
        CYC clonedNewCell = clonedNewRow.Cells[entry.Second];
        CYC splitRowCell = splitRow.Cells[entry.Second];

        // When the split row is dropped, a merge starting in the row just above is skipped if WD
        // reports −1 for it.
        if( cachedRow.ME( ZMC.E ) ) {
          if( ( rowIndex == ( entry.First + 1 ) ) && ( -1 == newCell.WD( endBottom, false ) ) ) {
            continue;
          }
        }

        if( !newCell.XD( clonedNewCell, endBottom, out lost ) ) {
          continue;
        }

        // When the copy's split row is dropped, the merge is joined to the next row of the copy,
        // which must still hold a Continue cell.
        if( splitRow.ME( ZMC.E ) ) {
          LNC mergeOwner = splitRow.Next as LNC;

          if( null == mergeOwner ) {
            continue;
          }

          splitRowCell = mergeOwner.Cells[entry.Second];

          if( IGTableCellVerticalMergeType.Continue != splitRowCell.MH ) {
            continue;
          }
        }

        CYC.RH( clonedNewCell, entry.Second, splitRowCell, entry.Second );

        if( cachedRow.ME( ZMC.E ) ) {
          if( newRow.UD > endBottom ) {
            newRow.BoundingBox.I += newCell.BoundingBox.I - newRow.BoundingBox.I;
            newCell.WH( newCell.UD, IGTableCellVerticalMergeType.None );
          }
        }
      }
    }

    /// <summary>
    /// Calls YD on the last row with endBottom. A positive lost is filled by appending an LWC
    /// element whose NPD box is built from F, the last row's UD, H and lost.
    /// </summary>
    private void FillBottomSpace( double endBottom ) {
      if( 0 == this.Rows.Count ) {
        return;
      }

      double lost = 0;
      LNC lastRow = this.Rows[this.Rows.Count - 1];
      lastRow.YD( endBottom, out lost );

      if( 0 < lost ) {
        // DO NOT COPY THE BOUNDING BOX
        NPD boundingBox = new NPD( this.BoundingBox.F, lastRow.UD, this.BoundingBox.H, lost );
        LWC vldt = LWC.NF( this.BindingElement.SP, null, boundingBox, ONC.S( this.BindingElement.SP ) );
        this.BindingElement.AppendChild( vldt.BindingElement );
      }
    }

    #endregion METHODS
  }
}
