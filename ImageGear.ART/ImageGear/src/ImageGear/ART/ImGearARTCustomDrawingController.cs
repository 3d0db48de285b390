using System;
using System.Collections.Generic;
using System.Drawing;

using ImageGear.Core;
using ImageGear.Display;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents a base class for a custom drawing controller.
    /// </summary>
    public abstract class ImGearARTCustomDrawingController : ImGearARTCustomController
    {
        #region abstract members
        /// <summary>
        /// Draws a specified custom mark.
        /// </summary>
        /// <param name="mark">A custom mark that should be drawn.</param>
        /// <param name="state">Currently active state to use for drawing.</param>
        public abstract void Draw(ImGearARTCustomMark mark, ImGearARTDrawingState state);
        /// <summary>
        /// Tests whether the specified point in device coordinates of the current view falls within or on a specified custom mark.
        /// </summary>
        /// <param name="mark">A specified custom mark.</param>
        /// <param name="state">Currently active drawing state that has been used for displaying page.</param>
        public abstract ImGearARTMarkHitTest HitTest(ImGearARTCustomMark mark, ImGearARTDrawingState state, ImGearPoint devicePoint);
		/// <summary>
		/// Creates a new instance of the ImGearARTCustomDrawingController class.
		/// </summary>
		protected ImGearARTCustomDrawingController()
		{
		}
        #endregion abstract members

        private static Dictionary<string, ImGearARTCustomDrawingController> Dic_CustomController = new Dictionary<string, ImGearARTCustomDrawingController>();
        /// <summary>
        /// Gets a custom drawing controller of the specified type that has been registered previously through the RegisterCustomController static method.
        /// </summary>
        /// <param name="userType">The type of the controller that has been registered previously.</param>
        /// <returns>A reference to the custom drawing controller instance.</returns>
        public static ImGearARTCustomDrawingController GetCustomController(string userType)
        {
            if (Dic_CustomController.ContainsKey(userType))            
                return Dic_CustomController[userType];            
            else
                return null;
        }
        /// <summary>
        /// Registers a custom drawing controller of a specified type.
        /// </summary>
        /// <param name="userType">Type of the controller to register.</param>
        /// <param name="controller">The custom drawing controller that should be registered for the specified type.</param>
        public static void RegisterCustomController(string userType, ImGearARTCustomDrawingController controller)
        {
            lock (Dic_CustomController)
            {
                Dic_CustomController.Add(userType, controller);
            }
        }

        internal void DrawMark(ImGearARTCustomMark mark, RenderContext args, Graphics gr, bool visible)
        {
            ImGearARTDrawingState state = new ImGearARTDrawingState(args, gr, visible);
            Draw(mark, state);  
        }
        internal ImGearARTMarkHitTest HitTestMark(ImGearARTCustomMark mark, RenderContext args, 
            ImGearPoint devicePoint, bool IsForFullRendering)
        {
            ImGearARTDrawingState state = new ImGearARTDrawingState(args, args.PageDisplay.GetMatrix(), IsForFullRendering);
            return HitTest(mark, state, devicePoint); 
        }
    }
}
