using System;

namespace ImageGear.ART
{
   /// <summary>
   /// Represents event arguments for CreatingMark event.
   /// </summary>
   public class ImGearARTCreatingMarkEventArgs : EventArgs
   {
      /// <summary>
      /// Initializes a new instance of the ImGearARTCreatingMarkEventArgs class.
      /// </summary>
      internal ImGearARTCreatingMarkEventArgs ( ImGearARTPage page, ImGearARTGroup group, ImGearARTMark mark )
      {
         this.page = page;
         this.group = group;
         this.mark = mark;
      }

      #region properties
      /// <summary>
      /// Gets the page where a mark will be added.
      /// This property is read only.
      /// </summary>
      public ImGearARTPage Page
      {
         get
         {
            return this.page;
         }
      }

      /// <summary>
      /// Gets the group where a mark will be added.
      /// This property is read only.
      /// </summary>
      public ImGearARTGroup Group
      {
         get
         {
            return group;
         }
      }

      /// <summary>
      /// Gets the mark that is about to be added.
      /// This property is read only.
      /// </summary>
      public ImGearARTMark Mark
      {
         get
         {
            return mark;
         }
      }

      /// <summary>
      /// Gets or sets a bool indicating whether the event to add the mark should be ignored.
      /// </summary>
      public bool IgnoreMark
      {
         get
         {
            return ignore;
         }
         set
         {
            // Setting this to true asks the code that raised the event to skip adding the mark;
            // the event arguments themselves hold only the flag.
            ignore = value;
         }
      }

      #endregion properties

      #region private fields
      /// <summary>
      /// The page we are adding a mark to.
      /// </summary>
      ImGearARTPage page;
      /// <summary>
      /// The group we are adding a mark to.
      /// </summary>
      ImGearARTGroup group;
      /// <summary>
      /// The mark we are about to add.
      /// </summary>
      ImGearARTMark mark;
      /// <summary>
      /// A bool indicating whether we should add the associated mark.
      /// </summary>
      bool ignore;
      #endregion private fields
   }
}
