using App.Annotations;
using ImageGear.ART.XML;
using ImageGear.Core;
using System.ComponentModel;

namespace ImageGear.ART
{
   /// <summary>
   /// Represents an ART pin without callout.
   /// </summary>
   public class ImGearARTPin : INotifyPropertyChanged
   {
      internal ImGearARTXMLpin XmlPin;

      /// <summary>
      /// Wraps an existing XML pin without copying it, so changes made through this object go into
      /// that XML record.
      /// </summary>
      internal ImGearARTPin ( XML.ImGearARTXMLpin xmlPin ) { this.XmlPin = xmlPin; }

      /// <summary>
      /// Initializes a new instance of the ImGearARTPin class
      /// with the default alignment.
      /// </summary>
      /// <param name="color">
      /// An ImGearRGBQuad representing the color of the pin.
      /// </param>
      public ImGearARTPin ( IImGearRGBQuad color ) { this.XmlPin = XmlConverter.CreatePin ( 0, color ); }

      /// <summary>
      /// Initializes a new instance of the ImGearARTPin class.
      /// </summary>
      /// <param name="color">
      /// An ImGearRGBQuad representing the color of the pin.
      /// </param>
      /// <param name="alignment">
      /// An ImGearARTPinAlignment value representing the alignment of the pin.
      /// </param>
      public ImGearARTPin ( IImGearRGBQuad color, ImGearARTPinAlignment alignment )
         { this.XmlPin = XmlConverter.CreatePin ( (int)alignment, color ); }

      /// <summary>
      /// Event is triggered every time a property changes value.
      /// </summary>
      public event PropertyChangedEventHandler PropertyChanged;
      protected void OnPropertyChanged ( string name )
      {
         // The handler is read twice, so a handler removed on another thread between the check and
         // the call can cause a null reference.
         if ( PropertyChanged != null )
            PropertyChanged ( this, new PropertyChangedEventArgs ( name ) );
      }

      #region Public properties (corresponding to elements of the XML tag)

      /// <summary>
      /// Gets or sets an ImGearARTPinAlignment enumerated type indicating
      /// where a pin is aligned within its bounding rectangle.
      /// </summary>
      public ImGearARTPinAlignment Alignment
      {
         get
         {
            return (ImGearARTPinAlignment)XmlPin.Alignment;
         }
         set
         {
            if ( XmlPin.Alignment != (int)value )
            {
               XmlPin.Alignment = (int)value;
               OnPropertyChanged ( StringTable.ReadString ( 5562 ) );
            }
         }
      }

      /// <summary>
      /// Gets or sets an IImGearRGBQuad that is the color of the pin.
      /// </summary>
      public IImGearRGBQuad Color
      {
         get
         {
            return XmlConverter.FromXmlColor ( XmlPin.Color );
         }
         set
         {
            // The new colour is converted first, so the comparison is between XML colour values.
            // If that type compares by reference, an equal colour can still raise a change.
            ImGearARTXMLrgb color = XmlConverter.ToXmlColor ( value );

            if ( XmlPin.Color != color )
            {
               XmlPin.Color = color;
               OnPropertyChanged ( StringTable.ReadString ( 1874 ) );
            }
         }
      }

      #endregion Public properties
   }



}
