using System.Windows;
using SharpVectors.Dom.Svg;

namespace A
{
	/// <summary>
	/// Summary description for SvgMeasurable.
	/// </summary>
	internal sealed class ImGearMeasurable : IFD
	{
		private LSD baseValue;
		private LSD animatedValue;

		public ImGearMeasurable(string e)
		{
			baseValue = new LSD(e);
			// Both properties share one LSD instance, so D always returns the same object as C.
			animatedValue = baseValue;
		}

        /// <summary>
        /// Returns the initial user position.
        /// </summary>
        public TQD C
        {
            get { return baseValue; }
        }

		/// <summary>
		/// Returns the final user position.
		/// </summary>
		public TQD D
		{
			get { return animatedValue; }
		}
	}
}
