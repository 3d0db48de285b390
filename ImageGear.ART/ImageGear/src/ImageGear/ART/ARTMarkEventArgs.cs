using System;

namespace ImageGear.ART
{
	/// <summary>
	/// Event data that carries the mark the event concerns. The mark is fixed at construction and
	/// only exposed for reading.
	/// </summary>
	public class ImGearARTMarkEventArgs : EventArgs
	{
		private ImGearARTMark _Mark;

		/// <summary>
		/// Constructor.
		///
		/// <para><b>Required licenses:</b> ImGear PDF and Legacy Annotations
		/// (all SDKs)</para>
		/// </summary>
		///
		/// <param name="mark">
		/// The mark to create event args about.
		/// </param>
		public ImGearARTMarkEventArgs(ImGearARTMark mark)
		{
			_Mark = mark;
		}

		/// <summary>
		/// Mark corresponding to event arguments.
		///
		/// <para><b>Required licenses:</b> ImGear PDF and Legacy Annotations
		/// (all SDKs)</para>
		/// </summary>
		public ImGearARTMark Mark
		{
			get { return _Mark; }
		}
	}

	/// <summary>
	/// Event data pairing a mark with a point. Its constructor is internal, so only this assembly
	/// can raise events with it.
	/// </summary>
	public class ImGearARTMarkPointEventArgs : EventArgs
	{
		private Core.ImGearPoint _Point;
		private ImGearARTMark _Mark;

		internal	ImGearARTMarkPointEventArgs( Core.ImGearPoint point, ImGearARTMark mark)
		{
			_Point = point;
			_Mark = mark;
		}

		public ImGearARTMark Mark
		{
			get { return _Mark; }
		}

		public Core.ImGearPoint Point
		{
			get { return _Point; }
		}
	}
}
