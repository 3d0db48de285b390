/*
 * An ellipse annotation mark whose bounds, fill, border, opacity, highlighter flag and visibility
 * all live in one ImGearARTEllipseXML object, mData, which every property reads and writes.
 * Setters call MC with the matching access right and raise OnPropertyChanged only when the stored
 * value changes. Constructors build mData from rectangles and colors or from a MarkRecord, and
 * WriteTo carries it back into a MarkRecord. Draw maps the bounds to device space and either
 * paints directly or, for a highlighter, paints into an offscreen bitmap that GdiMaskBlitter
 * composes with the display background.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Xml.Serialization;
using ImageGear.Display;
using ImageGear.Core;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
   public class ImGearARTEllipse : ImGearARTMark, IImGearARTEllipse
   {

      /// <summary>
      /// The constructor taking ImGearARTEllipseXML replaces this with the passed object itself, so
      /// later edits through this mark change that same instance.
      /// </summary>
      private ImGearARTEllipseXML mData = XmlConverter.IB();

      internal ImGearARTEllipse( ImGearARTEllipseXML data ) : base( ImGearARTMarkType.ELLIPSE )
      {
         mData = data;
      }
      
      /// <summary>
      /// The record's F, read as a mark type, decides the appearance. FILLED_ELLIPSE makes LB the
      /// fill color. HOLLOW_ELLIPSE builds the border from U as width, V as style and LB as color,
      /// in the same argument order the border constructor uses. Any other type sets neither. A
      /// nonzero S then sets IsHighlighter in legacy mode, or otherwise sets Opacity to
      /// MarkRecord.HighlightOpacity.
      /// </summary>
      internal ImGearARTEllipse( MarkRecord mark )
         : base( ImGearARTMarkType.ELLIPSE )
      {
         mData.Bounds = XmlConverter.ToXmlRectangle( mark.NB );
         switch ( (ImGearARTMarkType) mark.F )
         {
            case ImGearARTMarkType.FILLED_ELLIPSE:
               this.FillColor = mark.LB;   
               break;
            case ImGearARTMarkType.HOLLOW_ELLIPSE:
               mData.Border = XmlConverter.P( mark.U, mark.V, mark.LB );
               break;
         }

         if( IsLegacyAppearanceModeEnabled )
         {
            IsHighlighter = ( mark.S != 0 );
         }
         else
         {
            if( mark.S != 0 )
            {
               this.Opacity = MarkRecord.HighlightOpacity;
            }
         }         
      }      
      
      public ImGearARTEllipse( IImGearRectangle rect, IImGearRGBQuad fillColor )
         : base( ImGearARTMarkType.ELLIPSE )
      {
         mData.Bounds = XmlConverter.ToXmlRectangle( rect );
         mData.FillColor = XmlConverter.ToXmlColor( fillColor );
      }

      public ImGearARTEllipse( IImGearRectangle rect, 
         IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth )
         : base( ImGearARTMarkType.ELLIPSE )
      {
         mData.Bounds = XmlConverter.ToXmlRectangle( rect );
         mData.Border = XmlConverter.P( borderWidth, (int) borderStyle, borderColor );
      }

      /// <summary>
      /// The only constructor that sets Opacity explicitly; the others leave it as the initial
      /// mData holds it.
      /// </summary>
      public ImGearARTEllipse( IImGearRectangle rect, IImGearRGBQuad fillColor,
         IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle,
         int borderWidth, int opacity )
         : base( ImGearARTMarkType.ELLIPSE )
      {
            mData.Bounds = XmlConverter.ToXmlRectangle( rect );
            mData.FillColor = XmlConverter.ToXmlColor( fillColor );
            mData.Border = XmlConverter.P( borderWidth, (int)borderStyle, borderColor );
            mData.Opacity = opacity;
      }

      /// <summary>
      /// X, Y, Width and Height edit mData.Bounds in place: moving calls MC with Move and resizing
      /// with Resize, and assigning an equal value raises no event.
      /// </summary>
      public int X
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.Bounds.X;
         }
         set
         {
            MC( ImGearARTAccessRights.Move );
            if( mData.Bounds.X != value )
            {
               mData.Bounds.X = value;
               OnPropertyChanged( "X" );
            }
         }
      }

      public int Y
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.Bounds.Y;
         }
         set
         {
            MC( ImGearARTAccessRights.Move );
            if( mData.Bounds.Y != value )
            {
               mData.Bounds.Y = value;
               OnPropertyChanged( "Y" );
            }
         }
      }

      public int Width
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.Bounds.Width;
         }
         set
         {
            MC( ImGearARTAccessRights.Resize );
            if( mData.Bounds.Width != value )
            {
               mData.Bounds.Width = value;
               OnPropertyChanged( "Width" );
            }
         }
      }

      public int Height
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.Bounds.Height;
         }
         set
         {
            MC( ImGearARTAccessRights.Resize );
            if( mData.Bounds.Height != value )
            {
               mData.Bounds.Height = value;
               OnPropertyChanged( "Height" );
            }
         }
      }

      /// <summary>
      /// Kept on mData.Mark rather than on the ellipse fields, and changing it calls MC with Edit.
      /// </summary>
      public override bool Visible
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.Mark.Visible;
         }
         set
         {
            MC( ImGearARTAccessRights.Edit );
            if( mData.Mark.Visible != value )
            {
               mData.Mark.Visible = value;
               OnPropertyChanged( "Visible" );
            }
         }
      }

      public override ImGearARTMarkType Type
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return (ImGearARTMarkType)mData.Mark.Type;
         }
      }

      /// <summary>
      /// Built through the four geometry getters, so MC runs here and once more in each of them.
      /// </summary>
      public override ImGearRectangle Bounds
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return new ImGearRectangle( this.X, this.Y, this.Width, this.Height );
         }
      }

      public override ImGearARTSelectionType SelectionType
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return ImGearARTSelectionType.Rectangle;
         }
      }


      /// <summary>
      /// Draw sends highlighters through the offscreen bitmap path, and DrawRectangle gives them
      /// alpha 255 in place of Opacity.
      /// </summary>
      public bool IsHighlighter
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.IsHighlighter;
         }
         set
         {
            MC( ImGearARTAccessRights.Edit );
            if( mData.IsHighlighter != value )
            {
               mData.IsHighlighter = value;
               OnPropertyChanged( "IsHighlighter" );
            }
         }
      }

      public IImGearRGBQuad FillColor
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return XmlConverter.FromXmlColor( mData.FillColor );
         }
         set
         {
            MC( ImGearARTAccessRights.Edit );
            // The value is converted to its stored XML form before the comparison, so the change
            // test runs on that form.
            ImGearARTXMLrgb _value = XmlConverter.ToXmlColor( value );
            if( mData.FillColor != _value )
            {
               mData.FillColor = _value;
               OnPropertyChanged( "FillColor" );
            }
         }
      }

      /// <summary>
      /// Each get subscribes Border_PropertyChanged to the object XmlConverter.G returns, so edits
      /// made on that border raise a Border change on this mark.
      /// </summary>
      public ImGearARTBorder Border
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            ImGearARTBorder returnvalue = XmlConverter.G( mData.Border );
            if( returnvalue != null )
            {
               returnvalue.PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler( Border_PropertyChanged );
            }
            return returnvalue;
         }
         set
         {
            MC( ImGearARTAccessRights.Edit );
            // Stores the border's xmlLine itself, and null clears it; in both cases the event
            // fires only when the stored reference changes.
            if( value != null )
            {
               if( mData.Border != value.xmlLine )
               {
                  mData.Border = value.xmlLine;
                  OnPropertyChanged( "Border" );
               }
            }
            else
            {
               if( mData.Border != null )
               {
                  mData.Border = null;
                  OnPropertyChanged( "Border" );
               }
            }
         }
      }

      void Border_PropertyChanged( object sender, System.ComponentModel.PropertyChangedEventArgs e )
      {
         // A border whose xmlLine is no longer the stored one, such as one fetched before Border
         // was reassigned, raises nothing here.
         if( ( (ImGearARTBorder) sender ).xmlLine == mData.Border )
            OnPropertyChanged( "Border" );
      }

      public int Opacity
      {
         get
         {
            MC( ImGearARTAccessRights.View );
            return mData.Opacity;
         }
         set
         {
            MC( ImGearARTAccessRights.Edit );
            if( mData.Opacity != value )
            {
               mData.Opacity = value;
               OnPropertyChanged( "Opacity" );
            }
         }
      }
      
      /// <summary>
      /// Border color is written to LB first and the fill color then overwrites it, so with both
      /// set LB holds the fill while U and V keep the border width and style. Outside legacy mode,
      /// an Opacity below 255 sets S to 1, and otherwise S is left unchanged.
      /// </summary>
      internal override void WriteTo( MarkRecord mark )
      {
         mark.NB = XmlConverter.ToXmlBounds( mData.Bounds );

         if( this.Border != null )
         {
            mark.LB = new ImGearRGBQuad( this.Border.Color );
            mark.U = this.Border.Width;
            mark.V = (int) this.Border.Style;
         }

         if( this.FillColor != null )
         {
            mark.LB = new ImGearRGBQuad( this.FillColor );
         }

         if( IsLegacyAppearanceModeEnabled )
         {
            mark.S = IsHighlighter ? 1 : 0;
         }
         else
         {
            if( this.Opacity < 255 )
            {
               mark.S = 1;
            }
         }
      }

      /// <summary>
      /// Returns mData itself, so writing to the result bypasses MC and change events.
      /// </summary>
      internal ImGearARTEllipseXML GetXml()
      {
         return mData;
      }
      
      internal override object GetXmlObject()
      {
         return GetXml();
      }

      internal override void Draw( RenderContext paintContext, Graphics g )
      {
         Point origin = new Point();
         origin.X = 0;
         origin.Y = 0;
         ImGearRectangle bounds = new ImGearRectangle( this.Bounds );
         // origin is (0,0), so rb is just the bounds mapped through E.R.
         Rectangle rb = RectangleToClient( paintContext.E, origin, bounds );
         

         // Ellipse is supposed to have a border
         int borderWidth = 1;
         // Only a border that has a color replaces the default width of 1 with its scaled width.
         if( this.Border != null && this.Border.Color != null )
         {
            borderWidth = paintContext.E.ScaleLength( this.Border.Width );
         }

         // When L is not -1 and P is set, a mark whose border-widened rectangle misses P's area is
         // not drawn at all.
         if( paintContext.L != -1 && paintContext.P != null )
         {
            Rectangle actualRect = GetRectangle( paintContext );
            Rectangle clientRect = new Rectangle( paintContext.P.Left, paintContext.P.Top, paintContext.P.Width, paintContext.P.Height );
            if( !actualRect.IntersectsWith( clientRect ) )
               return;
         }
         
         if( this.IsHighlighter )
         {
            if( paintContext.I != RenderContext.DisplayBackgroundModes.Absolute2 )
            {
               Rectangle ra = GetRectangle( paintContext );
               // With a clip area, ra is cut to it and rb is shifted into the bitmap's
               // coordinates. Without one, ra starts borderWidth above and left of rb, and rb then
               // starts at (borderWidth, borderWidth). For example, rb at (100,50) with
               // borderWidth 3 gives ra at (97,47) and rb at (3,3). ra keeps the size GetRectangle
               // gave it.
               if( paintContext.L != -1 && paintContext.P != null )
               {
                  Rectangle clientRect = new Rectangle( paintContext.P.Left, paintContext.P.Top, paintContext.P.Width, paintContext.P.Height );
                  ra.Intersect( clientRect );
                  rb.Offset( -ra.Left, -ra.Top );
               }
               else
               {
                  ra.X = rb.Left-borderWidth;
                  ra.Y = rb.Top -borderWidth;
                  rb.X = borderWidth;
                  rb.Y = borderWidth;               
               }
               
               // The early return above means ra overlaps the clip area, so the intersection
               // leaves it non-empty before the bitmap is sized from it.
               using( Bitmap bitmapOriginal = new Bitmap( ra.Width, ra.Height ) )
               using( Graphics graphicsForBitmap = System.Drawing.Graphics.FromImage( bitmapOriginal ) )
               {                  
                  DrawRectangle( rb, paintContext, graphicsForBitmap );

                  Bitmap bitmapModified = null;
                  // The blitter is disposed as soon as ComposeMasked returns, and the composed
                  // bitmap is disposed after it has been drawn.
                  using( GdiMaskBlitter alphaTransform = new GdiMaskBlitter( paintContext.G, ra, paintContext.DisplayBackground ) )
                  {
                     bitmapModified = alphaTransform.ComposeMasked( bitmapOriginal );
                  }
                  using( bitmapModified )
                  {
                     g.DrawImage( bitmapModified, ra, 0, 0, bitmapModified.Width, bitmapModified.Height, GraphicsUnit.Pixel );
                  }
               }
               return;
            }
         }

         DrawRectangle( rb, paintContext, g );
      }
      
      /// <summary>
      /// Fills first and then outlines, so the border covers the fill's edge. The alpha passed to Q
      /// is 255 for a highlighter and Opacity otherwise. A border without a color draws no outline.
      /// </summary>
      private void DrawRectangle( Rectangle rect, RenderContext paintContext, Graphics g )
      {
         Rectangle newRect = rect;

         int transparency = IsHighlighter ? 255 : mData.Opacity;

         if( this.FillColor != null )
         {
            Color fillClr = paintContext.Q( transparency, this.FillColor.Red, this.FillColor.Green, this.FillColor.Blue );
            SolidBrush brush = new SolidBrush( fillClr );
            g.FillEllipse( brush, newRect );
         }
         if( this.Border != null )
         {
            if( this.Border.Color != null )
            {
               float borderWidth = paintContext.E.ScaleLength( this.Border.Width );
               Color borderClr = paintContext.Q( transparency, this.Border.Color.Red, this.Border.Color.Green, this.Border.Color.Blue );
               Pen pen = new Pen( borderClr, borderWidth );
               ImGearARTBorder.ApplyDashStyle( pen, this.Border.Style );
               g.DrawEllipse( pen, newRect );
            }
         }         
      }

      /// <summary>
      /// Grows the device-space bounds by the scaled border width on every side, using 1 without a
      /// border. For example, a width scaled to 2 turns 100x40 at (20,30) into 104x44 at (18,28).
      /// </summary>
      private Rectangle GetRectangle( RenderContext paintContext )
      {
         Rectangle actualRect = paintContext.E.R( this.Bounds );

         int borderWidth = this.Border == null ? 1 : this.Border.Width;
         borderWidth = paintContext.E.ScaleLength( borderWidth );
         return new Rectangle( actualRect.Left - borderWidth,
            actualRect.Top - borderWidth,
            actualRect.Width + 2 * borderWidth,
            actualRect.Height + 2 * borderWidth );
      }

      private static Rectangle RectangleToClient( ConverterBase pageDisplay, 
         Point origin, ImGearRectangle rect )
      {
         Rectangle r = pageDisplay.R( rect );
         r.X = r.X - origin.X;
         r.Y = r.Y - origin.Y;
         return r;
      }


      internal override void Accept( MarkVisitor handler, ViewSettings settings, CoordinateMapper mapper )
      {
         if( handler != null )
            handler.H( this, settings, mapper );
      }

      internal override ImGearARTMarkHitTest HitTest( ImGearDoublePoint point, ViewSettings settings,
         CoordinateMapper mapper, bool isTracking )
      {
         // Without a default page holder, every point tests as OUTSIDE.
         if( ImGearARTPage.defaultPageHolder != null )
         {
            return ImGearARTPage.defaultPageHolder.I( this, point, settings, 
               mapper, isTracking );
         }

         return ImGearARTMarkHitTest.OUTSIDE;
      }

      internal override void SetMarkType( ImGearARTMarkType type )
      {
         mData.Mark.Type = (int)type;
      }

      #region IImGearARTEllipse Members
      /// <summary>
      /// MC runs with Move here and again in each setter, and a nonzero offset raises one event per
      /// axis.
      /// </summary>
      public override void Move( int offsetX, int offsetY )
      {
         MC( ImGearARTAccessRights.Move );
         this.X = this.X + offsetX;
         this.Y += offsetY;
      }
      
      public override void Rotate( ImGearPoint center, ImGearRotationValues rotationAngle )
      {
         // Converts a copy of the bounds, hands it with center and angle to OC, and writes the
         // result back through the setters so each changed field calls MC and raises its event.
         ImGearRectangle newRectangle = XmlConverter.ToXmlBounds( mData.Bounds );
         newRectangle = ImGearARTMark.OC( center, newRectangle, rotationAngle );

         this.X = newRectangle.Left;
         this.Y = newRectangle.Top;
         this.Width = newRectangle.Width;
         this.Height = newRectangle.Height;
      }

      public override void Flip( ImGearPoint center, ImGearFlipModes flipMode )
      {
         // Same steps as Rotate, with QC and the flip mode.
         ImGearRectangle newRectangle = XmlConverter.ToXmlBounds( mData.Bounds );
         newRectangle = ImGearARTMark.QC( center, newRectangle, flipMode );

         this.X = newRectangle.Left;
         this.Y = newRectangle.Top;
         this.Width = newRectangle.Width;
         this.Height = newRectangle.Height;
      }

      public override ImGearRectangle GetRenderBounds( IImGearPageDisplay pageDisplay )
      {
         MarkGeometry renderer = new MarkGeometry( pageDisplay );
         
         // A pen is centred on the outline, so half the scaled width plus 1 reaches past the
         // bounds, and above 1 that margin grows by another half. For example, a scaled width of 6
         // gives 6/2+1=4, then 4+2=6 on each side. With neither fill nor border, only the
         // selection points count.
         if( this.FillColor != null || this.Border != null )
         {
            int borderWidth = ( this.Border == null || this.Border.Color == null ) ? 0 :
               ( renderer.ScaleToDevice( this.Border.Width ) / 2 + 1 );
            if( borderWidth > 1 )
               borderWidth = borderWidth + (int) ( borderWidth * 0.5 );
            renderer.AddPoint( new ImGearPoint( this.X - borderWidth, this.Y - borderWidth ) );
            renderer.AddPoint( new ImGearPoint( this.X + this.Width + borderWidth, this.Y + this.Height + borderWidth ) );
         }
         

         renderer.AddSelectionPoints( this.SelectionType, this.SelectionPoints,
            4,
            this.Bounds,
            4 );

         return renderer.GetBounds();
      }

      #endregion

      internal override void SaveUserData()
      {
         // Stores CC()'s result in mData.Mark.UserData and then calls GC on that mark; it does
         // nothing when mData or its Mark is null.
         if( mData != null && mData.Mark != null )
         {
            mData.Mark.UserData = CC();
            GC( mData.Mark );
         }
      }

      internal override void RestoreUserData( LoadContext context )
      {
         // J is cleared first, so with null or empty UserData it stays null; only non-empty data
         // goes to DC and then EC.
         J = null;
         if( mData != null && mData.Mark != null )
         {
            if( mData.Mark.UserData != null )
            {
               if( mData.Mark.UserData.Length > 0 )
               {
                  DC( mData.Mark.UserData );
                  EC( mData.Mark );
               }
            }
         }
      }
   }
} 
