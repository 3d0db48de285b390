using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
	
	/// <summary>
	///  ImGearSpotlight - class used for SpotlightEffects.
	/// </summary>
	public class ImGearSpotlight
	{
		/// <summary>
		/// Spotlight position, coordinates;
		/// </summary>
		private int offsetX, offsetY;
		/// <summary>
		/// Sector angle;
		/// </summary>
		private double openingAngle;
		/// <summary>
		/// Direction angle;
		/// </summary>
		private double directionAngle;

		private ImGearPixel spotColor;
		private double[] channelWeights;

		//////// For fast computation ////////////
		private double sinOpening, cosOpening, tanOpening;
		private double originU, uPerX, uPerY, originV, vPerX, vPerY;
		private double brightnessFactor;
		private int spotRadius;
		private double fadeFactor;
		private double smoothFactor;
		private int radiusSpan;
		//////////////////////////////////////////

		/// <summary>
		/// Description of the effect.
		/// </summary>
		private string descriptionText;

		/// <summary>
		/// Creates a clone of this object and returns it as Object.
		/// </summary>
		/// <returns> Cloned object.</returns>
		public object Clone()
		{
			return MemberwiseClone();
		}

		/// <summary>
		/// Returns or sets the position of the Spotlight effect.
		/// </summary>
		/// <returns> Position of the Spotlight effect.</returns>
		/// <param name="value">New position.</param>
		public IImGearPoint Position
		{
			get
			{
				// Offsets hold the negated position, so the getter negates them back; the setter
				// stores -X and -Y for the same reason.
				return new ImGearPoint( - offsetX, - offsetY);
			}
			
			set
			{
				offsetX = - value.X;
				offsetY = - value.Y;
				// The transform's origin terms depend on the offsets, so they are rebuilt whenever
				// the position changes.
				UpdateTransform();
			}
		}

		/// <summary>
		/// Returns or sets the Direction Angle of the Spotlight effect.
		/// </summary>
		/// <returns> DirectionAngle of the Spotlight effect.</returns>
		/// <param name="value">New DirectionAngle.</param>
		public double DirectionAngle
		{
			get
			{
				return directionAngle;
			}
			
			set
			{
				directionAngle = value;
				// The direction sets the rotation terms of the cached transform, so it is rebuilt
				// on every change.
				UpdateTransform();
			}
		}

		/// <summary>
		/// Returns or sets the Opening Angle of the Spotlight effect.
		/// </summary>
		/// <returns> Opening Angle of the Spotlight effect.</returns>
		/// <param name="value">New Opening Angle.</param>
		public double OpeningAngle
		{
			get
			{
				return openingAngle;
			}
			
			set
			{
				openingAngle = value;
				// The cached sine, cosine and tangent change here and the transform origin is
				// rebuilt; radiusSpan keeps the old opening until Radius is set again.
				tanOpening = Math.Tan(openingAngle);
				sinOpening = Math.Sin(openingAngle);
				cosOpening = Math.Cos(openingAngle);
				UpdateTransform();
			}
			
		}

		/// <summary>
		/// Returns or sets the Color of the Spotlight Spot.
		/// </summary>
		/// <returns> Color of the Spotlight Spot.</returns>
		/// <param name="value">New Color to use.</param>
		public ImGearPixel Color
		{
			get
			{
				return spotColor;
			}
			
			set
			{
				spotColor = value;
			}
			
		}

        /// <summary>
        /// Must run after Color is set and before SampleColor, which reads channelWeights; only
        /// 3-channel, 8-bit colors get past the depth check.
        /// </summary>
        internal void CacheChannelWeights()
		{
            // Checks depth of the spot color. Throws ImGearException, if it's not correct.
			if (spotColor.ChannelCount != 3 || spotColor.BitsPerChannel != 8)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);			
			
			channelWeights = new double[3];
			// Each weight is the channel value over 256 for 8-bit channels, so 255 gives about
			// 0.996 and 128 gives 0.5.
			channelWeights[0] = (((byte[])spotColor.Channels)[0] * 1f) / (1 << spotColor.BitsPerChannel);
			channelWeights[1] = (((byte[])spotColor.Channels)[1] * 1f) / (1 << spotColor.BitsPerChannel);
			channelWeights[2] = (((byte[])spotColor.Channels)[2] * 1f) / (1 << spotColor.BitsPerChannel);
		}

		/// <summary>
		/// Returns or sets the BrightnessFactor of the Spotlight effect.
		/// </summary>
		/// <returns> BrightnessFactor.</returns>
		/// <param name="value">New BrightnessFactor.</param>
		public double BrightnessFactor
		{
			get
			{
				return brightnessFactor;
			}
			
			set
			{
				brightnessFactor = value;
			}
			
		}

		/// <summary>
		/// Returns or sets the Smooth radius of the effect / 10.
		/// </summary>
		/// <returns> Smooth.</returns>
		/// <param name="value">New Smooth.</param>
		public double Smooth
		{
			get
			{
				return smoothFactor;
			}
			
			set
			{
				smoothFactor = value;
			}
			
		}

		/// <summary>
		/// Returns or sets the Radius of the effect.
		/// </summary>
		/// <returns> Radius.</returns>
		/// <param name="value">New Radius.</param>
		public int Radius
		{
			get
			{
				return spotRadius;
			}
			
			set
			{
				spotRadius = value;
				// With an opening of 30 degrees (sin 0.5), a radius of 20 gives a span of 40.
				radiusSpan = (int) (spotRadius / sinOpening);
				UpdateTransform();
			}
		}

		/// <summary>
		/// Returns or sets the fade of the effect / 10.
		/// </summary>
		/// <returns> Fade.</returns>
		/// <param name="value">New fade.</param>
		public double Fade
		{
			get
			{
				return fadeFactor;
			}
			
			set
			{
				fadeFactor = value;
			}
			
		}

		/// <summary>
		/// Returns or sets the Description of the effect.
		/// </summary>
		/// <returns> Description of the effect.</returns>
		/// <param name="value">New Description of the effect.</param>
		public string Description
		{
			get
			{
				return descriptionText;
			}
			
			set
			{
				descriptionText = value;
			}
			
		}

		/// <summary>
		/// Returns the Description of the effect.
		/// </summary>
		/// <returns> Description of the effect.</returns>
		public override string ToString()
		{
			return descriptionText;
		}

		
		/// <summary>
		/// Creates a new ImGearSpotlight object.
		/// </summary>
		public ImGearSpotlight()
		{
			tanOpening = Math.Tan(openingAngle);
			sinOpening = Math.Sin(openingAngle);
			cosOpening = Math.Cos(openingAngle);
			// With every field still zero, sinOpening is 0, so radiusSpan comes from dividing by
			// zero and the cast result is not meaningful.
			UpdateTransform();
			radiusSpan = (int) (spotRadius / sinOpening);
		}

		/// <summary>
		/// Creates a new ImGearSpotlight object.
		/// </summary>
		/// <param name="x">Horizontal position of the spot.</param>
		/// <param name="y">Vertical position of the spot.</param>
		/// <param name="direction">Direction Angle of the spotlight.</param>
		/// <param name="opening">Opening Angle of the spotlight.</param>
		/// <param name="color">Color value.</param>
		/// <param name="brightness">Brightness factor.</param>
		/// <param name="fade">Fade of the spotlight.</param>
		/// <param name="smooth">Smooth.</param>
		/// <param name="radius">Radius of the Spotlight.</param>
		/// <param name="description">Description of the Spotlight.</param>
		internal ImGearSpotlight(int x, int y, double direction, double opening, ImGearPixel color, double brightness, double fade, double smooth, int radius, string description)
		{
			smoothFactor = smooth;
			offsetX = - x;
			offsetY = - y;
			Color = color;
			directionAngle = direction;
			brightnessFactor = brightness;
			fadeFactor = fade;
			openingAngle = opening;
			
			////////////////////////////// For fast computation /////////
			tanOpening = Math.Tan(opening);
			sinOpening = Math.Sin(opening);
			cosOpening = Math.Cos(opening);
			//////////////////////////////////////////////////////
			
			descriptionText = description;
			spotRadius = radius;
			
			///////////////////////////////////////////////
			UpdateTransform();
			
			
			// Computed after spotRadius and the opening terms are set, because it depends on both.
			radiusSpan = (int) (spotRadius / sinOpening);
		}

		/// <summary>
		/// Maps image pixel (x, y) into spot coordinates (u along the beam, v across it) with the
		/// cached affine terms, then scales the intensity per channel.
		/// </summary>
		internal double[] SampleColor(int x, int y)
        {
			double intensity = ComputeIntensity(originU + uPerX * x + uPerY * y, originV + vPerX * x + vPerY * y);
			
			double[] result = new double[3];

			result[0] = intensity * channelWeights[0];
			result[1] = intensity * channelWeights[1];
			result[2] = intensity * channelWeights[2];

			return result;
		}

        /// <summary>
        /// Tests whether (u, v) lies in a circle of radius distance*sinOpening centred at
        /// (distance, 0) on the beam axis; the box test is a cheap reject before the
        /// squared-distance test.
        /// </summary>
        private bool IsInsideSpot(double u, double v, int distance)
        {
            double centerU = distance;
			double centerV = 0.0F;
			double reach = distance * sinOpening;

            return (u > centerU - distance && u < centerU + distance && v > centerV - distance && v < centerV + distance && (u - centerU) * (u - centerU) + v * v < reach * reach);
		}

        private double Square(double value)
        {
			return value * value;
		}

        /// <summary>
        /// Returns 1 in the core, 0 outside, and in the outer fraction set by smoothFactor a value
        /// that drops as 1 - t squared. With smoothFactor 0.2 and relative 0.9, t is 0.5 and the
        /// result is 0.75.
        /// </summary>
        private double ComputeFalloff(double u, double v)
        {
			if (u < 0 == true)
            {
				return 0;
			}

			double limit = spotRadius;
			double remaining = limit - u;
			
			double relative;
			// Points short of the spot radius and inside the cone are measured from the point
			// spotRadius along the axis; the others use their angular position across the cone.
			if (u < limit && remaining / tanOpening > System.Math.Abs(v))
            {
				relative = System.Math.Sqrt(remaining * remaining + v * v) / (spotRadius * sinOpening);
			}
			else
            {
				relative = System.Math.Abs(v) / (System.Math.Abs(u) * tanOpening); //relative position from source
			}
			
			if (relative > 1)
            {
				return 0;
			}
			
			// If smoothFactor is 0, this test covers every relative below 1, so the division below
			// is only reached at exactly 1.
			if (relative < (1 - smoothFactor))
            {
				return 1;
			}
			
			return (1 - Square((relative - 1 + smoothFactor) / (smoothFactor)));
		}

        private double ComputeIntensity(double u, double v)
        {
			// Points behind the source or outside the cone's half-angle get no light.
			if (u <= 0)
            {
				return 0;
			}
			
			if ((u * tanOpening) < System.Math.Abs(v))
            {
				return 0;
			}

			// Only circle distances between u/(1+sin) and u/(1-sin) can contain the point; the
			// search starts past spotRadius so the fade denominator below stays positive.
			int first = (int) (u / (1 + sinOpening));
			int last = (int) (u / (1 - sinOpening));
			
			if (first < spotRadius)
				first = spotRadius;

			for (int distance = first + 1; distance < last; distance++)
            {
				bool inside = IsInsideSpot(u, v, distance);
				
				if (inside)
                {
					// Brightness falls off as a power of the distance beyond the radius; fade 2 at
					// 10 pixels beyond gives brightness/100.
					double level = brightnessFactor / System.Math.Pow(distance - spotRadius, fadeFactor);
                    return level * ComputeFalloff(u, v);
				}
			}
			
			return 0;
		}

        private void UpdateTransform()
        {
			// The angle is measured from the vertical, in degrees, and the constants used are
			// close to pi/2 and pi.
			double angle = 1.5705000162124634D - ((directionAngle / 180.0D) * 3.1412649154663086D);
            double[, ] matrix = new double[2, 3];
			matrix[0, 0] = Math.Cos(angle);
			matrix[0, 1] = -Math.Sin(angle);
			matrix[0, 2] = offsetX;
			matrix[1, 0] = Math.Sin(angle);
			matrix[1, 1] = Math.Cos(angle);
			matrix[1, 2] = offsetY;
			
			// The origin is shifted along the axis by spotRadius*sinOpening, so u is measured from
			// a point behind the spot.
			originU = (spotRadius * sinOpening + matrix[0, 0] * matrix[0, 2] + matrix[1, 2] * matrix[0, 1]);
			uPerX = matrix[0, 0];
			uPerY = matrix[0, 1];
			originV = matrix[1, 0] * matrix[0, 2] + matrix[1, 2] * matrix[1, 1];
			vPerX = matrix[1, 0];
			vPerY = matrix[1, 1];
		}
	}
}
